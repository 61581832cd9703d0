''' <summary>
''' How a scanner record becomes a row: the configured delimiter and field indexes.
''' </summary>
Public Class SplitRawDataTests
    Implements IDisposable

    ''' <summary>
    ''' Shared by the tests; built after Scanner has set field indexes 0 to 3 and after a space has
    ''' been set as the delimiter.
    ''' </summary>
    Private ReadOnly dlg As MainDialog

    Public Sub New()
        Scanner()
        Settings("TokenDelimiter", " ", "FirstTwoDigitsIsKommission", "Nein")
        dlg = ShowMainDialog()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Release(dlg)
    End Sub

    Private Function Split(ByVal record As String) As String
        Dim data As MainDialog.FormulaData = dlg.SplitRawData(record)
        ' Joins the four fields with "|", so one string comparison checks all of them.
        Return String.Join("|", data.LfdNr, data.ArtNr, data.Menge, data.KomNr)
    End Function

    <Fact>
    Public Sub EmptyFieldsAreRemovedBeforeTheIndexesCountAndNumbersAreNormalised()
        ' The runs of spaces give empty fields, which are dropped before indexing; leading zeros
        ' go, so "012" becomes 12 and "0005" becomes 5.
        Assert.Equal("12|4711|5|100", Split("012  4711   0005 100"))
    End Sub

    <Fact>
    Public Sub UnassignedFieldsGetTheirDefaultsAndTheLfdNrComesFromTheCounter()
        Settings("FeldIndex-Lfd.-Nr", "-1", "FeldIndex-Artikel-Nr", "-1", "FeldIndex-Menge", "-1", "FeldIndex-Kommissions-Nr", "-1")
        ' With every index at -1, LfdNr comes from m_DataCounter and the other three fields get
        ' their defaults.
        Assert.Equal(Field(dlg, "m_DataCounter").ToString() & "|nicht zugeordnet|0|Formula", Split("1 4711 3 100"))
    End Sub

    <Fact>
    Public Sub TheFirstTwoDigitsOfTheArticleAreTheKommission()
        Settings("FirstTwoDigitsIsKommission", "Ja", "FeldIndex-Kommissions-Nr", "-1")
        ' The field indexes take effect without this, but this option and the delimiter are only
        ' picked up after GetOptions reads them again.
        ApplyOptions(dlg)
        ' "124711" is split into Kommission 12 and article 4711.
        Assert.Equal("1|4711|3|12", Split("1 124711 3"))
    End Sub

    <Fact>
    Public Sub TheConfiguredDelimiterSplitsTheRecord()
        Settings("TokenDelimiter", ";")
        ApplyOptions(dlg)
        ' With ";" as the delimiter, the space inside "47 11" stays part of the field.
        Assert.Equal("1|47 11|3|100", Split("1;47 11;3;100"))
    End Sub
End Class
