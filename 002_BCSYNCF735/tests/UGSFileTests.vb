''' <summary>
''' The UGS record layout: a V header line and fixed-width A lines.
''' </summary>
Public Class UGSFileTests
    <Fact>
    Public Sub ALinesHoldTheQuantityInThousandthsInFixedColumns()
        Dim ugs As New UGSFile()
        Assert.Equal("A     4711             00002500          " & vbNewLine, ugs.CreateUGS_A_Satz("", "4711", 2.5))
        Assert.Equal("A 12  4711             00001000          " & vbNewLine, ugs.CreateUGS_A_Satz("12", "--> 4711", 1))
        Assert.Equal("A     4711             00000000          " & vbNewLine, ugs.CreateUGS_A_Satz("??", "4711", 0))
    End Sub

    <Fact>
    Public Sub CreateWritesTheVHeaderPaddedTo103Characters()
        Dim ugsHome As String = NewFolder()
        Settings("UGSHome", ugsHome)
        Dim ugs As UGSFile = New UGSFile().Create("100", "88", False)
        Assert.Matches("^100_88_\d{14}\.ugs$", ugs.GetFilename())
        Dim header As String = File.ReadAllLines(Path.Combine(ugsHome, ugs.GetFilename()))(0)
        Assert.Equal("V " & Now.ToString("yyMMdd") & "10088", header.TrimEnd())
        Assert.Equal(103, header.Length)
    End Sub
End Class
