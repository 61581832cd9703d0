Imports Microsoft.Win32

Public Class CommonTests
    <Fact>
    Public Sub StringToDoubleReadsGermanNumbersAndGivesZeroForText()
        ' Under de-DE the dot groups thousands and the comma marks decimals, so "1.234,5" is
        ' 1234.5; "keine Zahl" fails TryParse, which leaves the result at 0.
        Assert.Equal(1234.5, StringToDouble("1.234,5"))
        Assert.Equal(0.0, StringToDouble("keine Zahl"))
    End Sub

    <Fact>
    Public Sub GetRegKeyValueFallsBackForAMissingKeyAnEmptyValueAndFalse()
        ' Passing False makes the delete pass over an absent tree, so the first read below takes
        ' the missing-subkey branch and returns the default.
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\MITETOR GmbH\MITETOR-BC-Sync-Formula", False)
        Assert.Equal("fehlt", GetRegKeyValue("Allgemein", "Wert", "fehlt"))
        ' GetRegKeyValue treats both a stored "" and a stored "False" as unset, so each pass
        ' returns the default "leer".
        For Each stored As String In {"", "False"}
            SetRegKeyValue("Allgemein", "Wert", stored)
            Assert.Equal("leer", GetRegKeyValue("Allgemein", "Wert", "leer"))
        Next
        SetRegKeyValue("Allgemein", "Wert", "Ja")
        Assert.Equal("Ja", GetRegKeyValue("Allgemein", "Wert", "leer"))
    End Sub

    <Fact>
    Public Sub DeleteRegKeyValueRemovesAStoredValueAndPassesOverAMissingOne()
        SetRegKeyValue("Allgemein", "Wert", "Ja")
        ' A missing name reads as "", so DeleteRegKeyValue skips DeleteValue, which would throw
        ' for an absent value.
        DeleteRegKeyValue("Allgemein", "Fehlt")
        DeleteRegKeyValue("Allgemein", "Wert")
        Assert.Equal("fehlt", GetRegKeyValue("Allgemein", "Wert", "fehlt"))
    End Sub

    <Fact>
    Public Sub FileLineCountCountsCarriageReturnsOnly()
        Dim name As String = Path.Combine(NewFolder(), "lines.txt")
        ' Two CR bytes, one in the CRLF and one bare; the last "c" has no CR and is not counted,
        ' giving 2.
        File.WriteAllText(name, "a" & vbCrLf & "b" & vbCr & "c")
        Assert.Equal(2, FileLineCount(name))
        File.WriteAllText(name, "a" & vbLf & "b" & vbLf)
        Assert.Equal(0, FileLineCount(name))
    End Sub
End Class
