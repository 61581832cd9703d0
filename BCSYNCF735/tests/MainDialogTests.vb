''' <summary>
''' The scanner jobs of the main window, through its own handlers and the AxFormula wrapper on
''' the F-735 stand-in.
''' </summary>
Public Class MainDialogTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance per test and calls Dispose after it, so each test gets its own
    ''' main window.
    ''' </summary>
    Private ReadOnly dlg As MainDialog
    ''' <summary>
    ''' The folder returned by Scanner; saved .ugs files are looked up here.
    ''' </summary>
    Private ReadOnly ugsHome As String

    Public Sub New()
        ' The first receive lists three of these five lines: the second line numbered 2 and the
        ' bare "4" do not appear.
        ugsHome = Scanner("1 4711 3 100", "2 4712 5 100", "2 4713 1 100", "3 4714 2 200", "4")
        Settings("ConvertDataToUGS", "Ja", "NotifyMe", "Ja", "TimerEnabled", "Nein")
        dlg = ShowMainDialog()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Release(dlg)
        ' Clears the data variable so a file set by one test does not carry over to the next.
        Environment.SetEnvironmentVariable("FORMULA_F735_DATA", Nothing)
    End Sub

    ''' <summary>
    ''' Pumps with a limit of 2000 until Terminate is disabled; testData is handed to Answering for
    ''' the test-data case.
    ''' </summary>
    Private Function Receive(Optional ByVal testData As String = Nothing) As List(Of String)
        Return Answering(DialogResult.OK, Sub()
                                              dlg.ReceiveData(Nothing, Nothing)
                                              Pump(2000, Function() Not Find(Of Button)(dlg, "m_Terminate").Enabled)
                                          End Sub, testData)
    End Function

    <Fact>
    Public Sub MainWindowOpensWithItsButtonsAndList()
        Assert.StartsWith("MITETOR-BC-Sync f. F-735 DATALOGIC Ver. ", dlg.Text)
        Assert.True(Find(Of Button)(dlg, "m_ReceiveData").Enabled)
        Assert.Equal(4, Find(Of ListView)(dlg, "m_RawData").Columns.Count)
        Assert.NotNull(Find(Of PictureBox)(dlg, "pictureBox1").Image)
    End Sub

    <Fact>
    Public Sub ReceiveFillsTheListAndReportsTheEndOfTheTransfer()
        Receive()
        Assert.Equal({"1 4711 3 100", "2 4712 5 100", "3 4714 2 200"}, Rows(dlg))
        Assert.Equal("Daten wurden erfolgreich empfangen", CType(Field(dlg, "m_notifyIcon"), NotifyIcon).BalloonTipText)
        Assert.True(Find(Of Button)(dlg, "m_SaveData").Enabled)
        ' State 1 is the one ReportState shows as "Verbindung zum Scanner getrennt.".
        Assert.Equal(1, dlg.axFormulaF735.CtlState)
        ' A generated Lfd.-Nr goes on after the rows still listed when they were not saved.
        Settings("FeldIndex-Lfd.-Nr", "-1")
        Receive()
        ' Worked through: the three unsaved rows stay, and the four new rows get 4 to 7, so 4713
        ' is now listed while "4" still is not.
        Assert.Equal({"1 4711 3 100", "2 4712 5 100", "3 4714 2 200", "4 4711 3 100", "5 4712 5 100", "6 4713 1 100", "7 4714 2 200"}, Rows(dlg))
    End Sub

    <Fact>
    Public Sub TestDataFromAChosenFileFillsTheListTheSameWay()
        ' An empty device file, so the rows come only from the chosen test file.
        Environment.SetEnvironmentVariable("FORMULA_F735_DATA", Path.Combine(ugsHome, "empty.txt"))
        File.WriteAllText(Path.Combine(ugsHome, "empty.txt"), "")
        Dim testData As String = Path.Combine(ugsHome, "testdata.txt")
        File.WriteAllLines(testData, {"7 815 2 300", "8 816 1 300"})
        Receive(testData)
        Assert.Equal({"7 815 2 300", "8 816 1 300"}, Rows(dlg))
        ' More than 1001 lines, numbered downwards: each number begins a longer one already listed.
        dlg.ClearDisplayClick(Nothing, Nothing)
        ' 1002 is one more than the 1001 slots Testdaten starts with, so its first doubling is
        ' reached.
        File.WriteAllLines(testData, Enumerable.Range(1, 1002).Reverse().Select(Function(i) i & " 815 2 300"))
        Receive(testData)
        Assert.Equal(1002, Rows(dlg).Count)
    End Sub

    <Fact>
    Public Sub AFailedOpenShowsTheErrorAndTheIdleButtons()
        ' Without a data variable the open fails with error 107, and the buttons return to their
        ' idle state.
        Environment.SetEnvironmentVariable("FORMULA_F735_DATA", Nothing)
        Dim texts As List(Of String) = Receive()
        Assert.StartsWith("Fehler: 107" & vbCrLf & "Verbindung zum Scanner konnte nicht hergestellt werden", Assert.Single(texts))
        Assert.True(Find(Of Button)(dlg, "m_ReceiveData").Enabled)
        Assert.False(Find(Of Button)(dlg, "m_Terminate").Enabled)
    End Sub

    <Fact>
    Public Sub ADeviceErrorIsShown()
        Environment.SetEnvironmentVariable("FORMULA_F735_DATA", Path.Combine(ugsHome, "missing.txt"))
        Dim texts As List(Of String) = Answering(DialogResult.OK, Sub()
                                                                      dlg.ReceiveData(Nothing, Nothing)
                                                                      ' Waits for state 4, which ReportState shows as
                                                                      ' "Allgemeiner Fehler!".
                                                                      Pump(2000, Function() dlg.axFormulaF735.CtlState = 4)
                                                                  End Sub)
        Assert.Equal({"Error Formula: 108" & vbCrLf & "0"}, texts)
    End Sub

    <Fact>
    Public Sub TerminateClosesTheScanner()
        Environment.SetEnvironmentVariable("FORMULA_F735_DATA", Path.Combine(ugsHome, "empty.txt"))
        ' With an empty file the transfer does not end by itself, so Terminate is still enabled
        ' once Receive's wait runs out.
        File.WriteAllText(Path.Combine(ugsHome, "empty.txt"), "")
        Receive()
        Assert.True(Find(Of Button)(dlg, "m_Terminate").Enabled)
        dlg.TerminateClick(Nothing, Nothing)
        ' The same text as ReportState(1).
        Assert.Equal("Verbindung zum Scanner getrennt.", Find(Of Label)(dlg, "m_StatusText").Text)
        Assert.True(Find(Of Button)(dlg, "m_ReceiveData").Enabled)
        Assert.False(Find(Of Button)(dlg, "m_Terminate").Enabled)
    End Sub

    <Fact>
    Public Sub SaveWritesOneUgsFilePerKommissionAndEmptiesTheList()
        Receive()
        dlg.SaveData(Nothing, Nothing)
        ' Sorting by name puts the 100_ file before the 200_ one.
        Dim files As String() = Directory.GetFiles(ugsHome, "*.ugs").OrderBy(Function(f) f).ToArray()
        Assert.Equal(2, files.Length)
        ' The last field, 100, becomes KDNr; with no AuftragsNr the name is KDNr_ plus the
        ' 14-digit stamp.
        Assert.Matches("^100_\d{14}\.ugs$", Path.GetFileName(files(0)))
        Dim first As String() = File.ReadAllLines(files(0))
        ' Skip(1) drops the V header; each A line is "A ", three blank GH characters, a space, the
        ' article padded to 17, then quantity 3 as 00003000 and ten blanks.
        Assert.Equal({"A     4711             00003000          ", "A     4712             00005000          "}, first.Skip(1))
        Assert.Equal({"A     4714             00002000          "}, File.ReadAllLines(files(1)).Skip(1))
        Assert.StartsWith("V ", first(0))
        ' Saving empties the list.
        Assert.Empty(Rows(dlg))
    End Sub

    <Fact>
    Public Sub SaveWritesNothingWhileUgsFilesAreOff()
        Receive()
        Settings("ConvertDataToUGS", "Nein")
        ApplyOptions(dlg)
        dlg.SaveData(Nothing, Nothing)
        Assert.Empty(Directory.GetFiles(ugsHome, "*.ugs"))
        ' With conversion off no file is written and all three rows remain.
        Assert.Equal(3, Rows(dlg).Count)
    End Sub

    <Fact>
    Public Sub ClearDisplayEmptiesTheList()
        Receive()
        dlg.ClearDisplayClick(Nothing, Nothing)
        Assert.Empty(Rows(dlg))
    End Sub

    <Fact>
    Public Sub DeviceSettingsShowThePortInTheStatusLine()
        Answering(DialogResult.OK, Sub() dlg.SettingsClick(Nothing, Nothing))
        ' The port details come from the device settings confirmed with OK.
        Assert.Equal("Verbindung hergestellt. (COM1: 9600 - 8 - None)", Find(Of Label)(dlg, "m_StatusText").Text)
    End Sub

    <Fact>
    Public Sub TheDeviceConfigurationIsSavedAndLoadedInTheUgsFolder()
        dlg.axFormulaF735.BaudRate = Formula.BaudRateConstant.FormulaBaud19200
        dlg.SaveSettings(Nothing, Nothing)
        dlg.axFormulaF735.BaudRate = Formula.BaudRateConstant.FormulaBaud4800
        dlg.LoadSettings(Nothing, Nothing)
        ' 19200 comes back after being overwritten with 4800, so loading reads what saving wrote.
        Assert.Equal(Formula.BaudRateConstant.FormulaBaud19200, dlg.axFormulaF735.BaudRate)
    End Sub

    <Fact>
    Public Sub TheStatusLineNamesEachState()
        Dim texts As New List(Of String)
        ' Order 1, 3, 4, 0; state 0 gives the unknown-error text.
        For Each state As Integer In {1, 3, 4, 0}
            dlg.ReportState(state)
            texts.Add(Find(Of Label)(dlg, "m_StatusText").Text)
        Next
        Assert.Equal({"Verbindung zum Scanner getrennt.", "Scanner empfängt Daten...", "Allgemeiner Fehler!",
                      "Unbekannter Fehler: Ist der Scanner in der Ladestation?"}, texts)
    End Sub
End Class
