''' <summary>
''' The UGS record layout: a V header line and fixed-width A lines.
''' </summary>
Public Class UGSFileTests
    <Fact>
    Public Sub ALinesHoldTheQuantityInThousandthsInFixedColumns()
        Dim ugs As New UGSFile()
        ' The quantity is stored in thousandths as eight zero-padded digits, so 2.5 becomes
        ' 00002500; each line ends with vbNewLine.
        Assert.Equal("A     4711             00002500          " & vbNewLine, ugs.CreateUGS_A_Satz("", "4711", 2.5))
        ' A leading "--> " is removed from the article number.
        Assert.Equal("A 12  4711             00001000          " & vbNewLine, ugs.CreateUGS_A_Satz("12", "--> 4711", 1))
        ' "??" as the Kommission leaves its column blank, and 0 gives eight zeros.
        Assert.Equal("A     4711             00000000          " & vbNewLine, ugs.CreateUGS_A_Satz("??", "4711", 0))
    End Sub

    <Fact>
    Public Sub CreateWritesTheVHeaderPaddedTo103Characters()
        Dim ugsHome As String = NewFolder()
        Settings("UGSHome", ugsHome)
        Dim ugs As UGSFile = New UGSFile().Create("100", "88", False)
        ' The file name is made of both arguments joined by "_", followed by a 14-digit stamp.
        Assert.Matches("^100_88_\d{14}\.ugs$", ugs.GetFilename())
        Dim header As String = File.ReadAllLines(Path.Combine(ugsHome, ugs.GetFilename()))(0)
        ' The header is "V", today's date as yyMMdd and both arguments, padded with spaces to 103
        ' characters.
        Assert.Equal("V " & Now.ToString("yyMMdd") & "10088", header.TrimEnd())
        Assert.Equal(103, header.Length)
    End Sub

    <Fact>
    Public Sub SaveWritesTheCheckedRowsAndPassesOverTheUncheckedOnes()
        ' Save upper-cases the file's path, so the file is given by an upper-case path in the current folder.
        Dim current As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = NewFolder()
        Try
            Directory.CreateDirectory("UGS")
            File.WriteAllText("UGS/100_1.ugs", "V 261216100" & vbNewLine)
            Dim list As New ListView()
            ' Only the checked row should be written: article 4711, quantity 2 as 00002000,
            ' Kommission 12; the unchecked row is skipped and the existing header is kept.
            list.Items.Add(New ListViewItem({"4711", "2", "12"})).Checked = True
            list.Items.Add(New ListViewItem({"4712", "", ""}))
            Call New UGSFile("UGS/100_1.ugs").Save(list)
            Assert.Equal({"V 261216100", "A 12  4711             00002000          "}, File.ReadAllLines("UGS/100_1.UGS"))
        Finally
            Environment.CurrentDirectory = current
        End Try
    End Sub
End Class
