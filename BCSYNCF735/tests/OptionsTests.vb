Imports Microsoft.Win32

''' <summary>
''' The Options dialog through its own handlers, and what the main window makes of its settings.
''' </summary>
Public Class OptionsTests
    Implements IDisposable

    ''' <summary>
    ''' Folder returned by Scanner, which deletes the program's settings, writes one scanner record
    ''' and points FORMULA_F735_DATA at it; the UGSHome assertions compare against it.
    ''' </summary>
    Private ReadOnly ugsHome As String
    ''' <summary>
    ''' Built after Scanner, so its constructor reads the fresh settings; tests drive it by calling
    ''' its handlers directly, not by clicking.
    ''' </summary>
    Private ReadOnly opts As Options

    ''' <summary>
    ''' xUnit creates a new instance for each test, so every test starts from deleted settings, a
    ''' new folder and a new dialog.
    ''' </summary>
    Public Sub New()
        ugsHome = Scanner("1 4711 3 100")
        opts = New Options()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        opts.Dispose()
        ' Clears the variable Scanner set, so a later test that skips Scanner does not read this
        ' test's memory file.
        Environment.SetEnvironmentVariable("FORMULA_F735_DATA", Nothing)
    End Sub

    Private Function Control(Of T As Windows.Forms.Control)(ByVal name As String) As T
        ' Searches nested containers too; a name with no match throws, because Find takes element
        ' 0 of an empty array.
        Return Find(Of T)(opts, name)
    End Function

    ''' <summary>
    ''' The box is set before the handler runs, because the handler is expected to act on the new
    ''' state; in the other order it would store the old value.
    ''' </summary>
    Private Sub Toggle(ByVal name As String, ByVal checked As Boolean, ByVal handler As EventHandler)
        Control(Of CheckBox)(name).Checked = checked
        handler(Nothing, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub TheMainWindowReadsEachSettingUnderTheNameTheDialogWrites()
        ' Every setting goes through its own handler before the main window exists, so the window
        ' can only see what those handlers stored.
        Toggle("m_MinimizeOnStartup", False, AddressOf opts.M_MinimizeOnStartupCheckedChanged)
        Toggle("m_StartOnWindowsStartup", False, AddressOf opts.M_StartOnWindowsStartupCheckedChanged)
        Toggle("m_NotifyMe", False, AddressOf opts.NotifyMeCheckedChanged)
        Toggle("m_UseLogFile", True, AddressOf opts.M_UseLogFileCheckedChanged)
        Toggle("m_TimerEnabled", False, AddressOf opts.TimerEnabledClick)
        Toggle("m_ConvertDataToUGS", True, AddressOf opts.ConvertDataToUGSClick)
        Dim dlg As MainDialog = ShowMainDialog()
        Try
            Dim names As String() = {"m_MinimizeOnStartup", "m_StartOnWindowsStartup", "m_NotifyMe", "m_UseLogFile", "m_TimerEnabled", "m_ConvertDataToUGS"}
            ' Field reads the window's private field of the same name as each check box; the mix
            ' of True and False makes a setting that is read under another name, or left at a
            ' default, show up as a mismatch.
            Assert.Equal({False, False, False, True, False, True}, names.Select(Function(name) CBool(Field(dlg, name))))
        Finally
            ' Runs even when the assertion fails, so the window's timers are stopped and its tray
            ' icon is disposed.
            Release(dlg)
        End Try
    End Sub

    <Fact>
    Public Sub StartWithWindowsWritesTheRunValueAndEmptiesItWhenOff()
        Dim run As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        ' Single throws unless the Run key holds exactly one value, and that value must exist
        ' before any handler here has run.
        Dim value As String = run.GetValueNames().Single()
        Assert.EndsWith(".exe", CStr(run.GetValue(value)))
        ' Turning the option off is expected to keep the value and empty it rather than delete it;
        ' the key is opened again to read the new state.
        Toggle("m_StartOnWindowsStartup", False, AddressOf opts.M_StartOnWindowsStartupCheckedChanged)
        run = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        Assert.Equal("", run.GetValue(value))
    End Sub

    <Fact>
    Public Sub EveryFieldOfTheSampleCanBeAssignedAndUnassigned()
        Dim sample As String = Path.Combine(ugsHome, "sample.txt")
        ' One record with three fields separated by spaces.
        File.WriteAllText(sample, "7 4711 3" & vbCrLf)
        opts.GetDataAssignment(sample)
        Dim values As ListBox = Control(Of ListBox)("m_FieldValues")
        ' The record's fields in order, plus a final entry that stands for removing an assignment.
        Assert.Equal({"7", "4711", "3", "<- nicht zuordnen ->"}, values.Items.Cast(Of String)())
        Control(Of ListBox)("m_FieldNames").SelectedItem = "Menge"
        values.SelectedIndex = 2
        ' Answering replies Yes to the confirmation and returns its text.
        Dim texts As List(Of String) = Answering(DialogResult.Yes, Sub() opts.FieldValuesClick(Nothing, EventArgs.Empty))
        Assert.Equal({"Wollen Sie '3' dem Feld 'Menge' zuordnen?"}, texts)
        ' The stored value is the position 2 of the selected value, not its text "3".
        Assert.Equal("2", GetRegKeyValue("Allgemein", "FeldIndex-Menge"))
        values.SelectedIndex = -1
        ' With no value selected, clicking the field name selects the stored index again, here 2.
        opts.FieldNamesClick(Nothing, EventArgs.Empty)
        Assert.Equal(2, values.SelectedIndex)
        ' Index 3 is the final entry, so assigning it stores -1, which SplitRawData treats as
        ' unassigned.
        values.SelectedIndex = 3
        Answering(DialogResult.Yes, Sub() opts.FieldValuesClick(Nothing, EventArgs.Empty))
        Assert.Equal("-1", GetRegKeyValue("Allgemein", "FeldIndex-Menge"))
        Settings("DataDelimiter", "Feste Satzlänge")
        Using fixedLength As New Options()
            fixedLength.GetDataAssignment(sample)
            ' With fixed record length the line is not split: the whole record is a single value,
            ' followed by the final entry.
            Assert.Equal({"7 4711 3", "<- nicht zuordnen ->"}, Find(Of ListBox)(fixedLength, "m_FieldValues").Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub AssigningNeedsAFieldNameAndShowingNeedsASample()
        ' With no sample loaded, clicking a field name only shows this hint.
        Assert.Equal({"Klicken Sie auf ein Trennzeichen, um eine bestehende Scanner-Datei zu laden"},
                     Answering(DialogResult.OK, Sub() opts.FieldNamesClick(Nothing, EventArgs.Empty)))
        ' A value cannot be assigned while no field name is selected.
        Assert.Equal({"Sie müssen ein Feld auswählen, welches diesen Daten zugeordnet werden soll."},
                     Answering(DialogResult.OK, Sub() opts.FieldValuesClick(Nothing, EventArgs.Empty)))
    End Sub

    <Fact>
    Public Sub TheTwoKommissionOptionsExcludeEachOther()
        Toggle("m_FirstTwoDigitsIsKommission", True, AddressOf opts.FirstTwoDigitsIsKommissionClick)
        Control(Of CheckBox)("m_FirstDataFieldIsCommission").Checked = True
        ' Nothing is passed for the mouse arguments, so the test relies on the handler using only
        ' the check boxes.
        opts.FirstDataFieldIsCommissionMouseClick(Nothing, Nothing)
        Assert.False(Control(Of CheckBox)("m_FirstTwoDigitsIsKommission").Checked)
        ' Checking one Kommission option clears the other on screen and stores "Nein" for it.
        Assert.Equal("Nein", GetRegKeyValue("Allgemein", "FirstTwoDigitsIsKommission"))
        Toggle("m_FirstTwoDigitsIsKommission", True, AddressOf opts.FirstTwoDigitsIsKommissionClick)
        Assert.False(Control(Of CheckBox)("m_FirstDataFieldIsCommission").Checked)
        Assert.Equal("Nein", GetRegKeyValue("Allgemein", "ErstesDatenFeldIstKommissionsNr"))
    End Sub

    <Fact>
    Public Sub EachDelimiterNameStoresItsCharacter()
        Dim list As ListBox = Control(Of ListBox)("m_DelimiterList")
        Dim stored As New List(Of String)
        For Each name As String In {"Leerzeichen", "Komma", "Semikolon", "Pipe"}
            list.SelectedItem = name
            opts.DelimiterListClick(Nothing, EventArgs.Empty)
            ' The third argument of GetRegKeyValue is the value returned when nothing is stored.
            stored.Add(GetRegKeyValue("Allgemein", "DataDelimiter") & "=" & GetRegKeyValue("Allgemein", "TokenDelimiter", " "))
        Next
        Assert.Equal({"Leerzeichen= ", "Komma=,", "Semikolon=;", "Pipe=|"}, stored)
        Settings("DataDelimiter", "Tab")
        ' "Tab" is not among the names listed above; a new dialog rejects it while it is being
        ' constructed, so it is built and disposed inside Answering, which captures the message.
        Assert.Equal({"Ungültiges Trennzeichen oder ungültiger Satzaufbau"}, Answering(DialogResult.OK, Sub() Call New Options().Dispose()))
    End Sub

    <Fact>
    Public Sub ClosingIsRefusedWhileTheFolderDoesNotExist()
        ' Shown first so that Visible can tell a refused close from an accepted one.
        opts.Show()
        Control(Of TextBox)("m_UGSHome").Text = Path.Combine(ugsHome, "missing")
        Dim texts As List(Of String) = Answering(DialogResult.OK, Sub() opts.FinishClick(Nothing, EventArgs.Empty))
        Assert.StartsWith("Das UGS-Verzeichnis '" & Path.Combine(ugsHome, "missing") & "' ist ungültig!", Assert.Single(texts))
        Assert.True(opts.Visible)
        ' After a refused close the stored folder is still the one Scanner wrote.
        Assert.Equal(ugsHome, GetRegKeyValue("Allgemein", "UGSHome"))
        Dim other As String = NewFolder()
        Control(Of TextBox)("m_UGSHome").Text = other
        opts.FinishClick(Nothing, EventArgs.Empty)
        Assert.False(opts.Visible)
        ' An existing folder closes the dialog and is stored.
        Assert.Equal(other, GetRegKeyValue("Allgemein", "UGSHome"))
    End Sub
End Class

''' <summary>
''' The automatic receive, the log file and hiding the main window.
''' </summary>
Public Class MainWindowOptionsTests
    <Fact>
    Public Sub TheTimerReceivesSavesWithoutADialogAndClearsTheList()
        Dim ugsHome As String = Scanner("1 4711 3 100", "2 4712 5 200")
        ' The interval value is passed to the program as it stands.
        Settings("ConvertDataToUGS", "Ja", "TimerEnabled", "Ja", "TimeIntervall", "1")
        Dim dlg As MainDialog = ShowMainDialog()
        Try
            ' Pumps for up to five seconds until two .ugs files exist; Cancel answers any dialog
            ' that appears meanwhile.
            Answering(DialogResult.Cancel, Sub() Pump(5000, Function() Directory.GetFiles(ugsHome, "*.ugs").Length = 2))
            Assert.Equal(2, Directory.GetFiles(ugsHome, "*.ugs").Length)
            Assert.Empty(Rows(dlg))
            ' The scanner control's CtlState is expected to be 1 after the receive.
            Assert.Equal(1, dlg.axFormulaF735.CtlState)
        Finally
            Release(dlg)
            ' This class has no Dispose, so the variable Scanner set is cleared here.
            Environment.SetEnvironmentVariable("FORMULA_F735_DATA", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub TheLogFileGetsTimestampedLinesInTheUgsFolder()
        Dim ugsHome As String = Scanner()
        Settings("UseLogFile", "Ja")
        LogMessage("Lade Konfiguration")
        Dim line As String = File.ReadAllLines(Path.Combine(ugsHome, "MITETOR-BC-Sync-Formula.log")).Single()
        ' The timestamp is cut at the last occurrence of the message, so colons inside the time do
        ' not matter.
        Dim stamp As String = line.Substring(0, line.LastIndexOf(": Lade Konfiguration"))
        ' The line is passed as the failure message so it can be seen when the parse or the time
        ' check fails.
        Assert.True(Math.Abs((DateTime.Parse(stamp) - Now).TotalMinutes) < 1, line)
        Settings("UseLogFile", "Nein")
        LogMessage("nicht geschrieben")
        ' With logging off, nothing is appended and the file still has one line.
        Assert.Single(File.ReadAllLines(Path.Combine(ugsHome, "MITETOR-BC-Sync-Formula.log")))
    End Sub

    <Fact>
    Public Sub HideAndShowFromTheWindowAndTheTrayMenu()
        ' Called only for fresh settings and a memory file; the folder is not needed.
        Scanner()
        Dim dlg As MainDialog = ShowMainDialog()
        Dim hideMe As CheckBox = Find(Of CheckBox)(dlg, "HideMe")
        hideMe.Checked = True
        dlg.HideMeClick(Nothing, EventArgs.Empty)
        Assert.False(dlg.Visible)
        ' HideMe is unchecked again, so the box is clear when the window comes back.
        Assert.False(hideMe.Checked)
        dlg.AnzeigenToolStripMenuItemClick(Nothing, EventArgs.Empty)
        Assert.True(dlg.Visible)
        dlg.AusblendenToolStripMenuItemClick(Nothing, EventArgs.Empty)
        Assert.False(dlg.Visible)
        dlg.AnzeigenToolStripMenuItemClick(Nothing, EventArgs.Empty)
        ' Closing through the window disposes it, and so does Beenden from the tray menu.
        dlg.CloseClicked(Nothing, EventArgs.Empty)
        Assert.True(dlg.IsDisposed)
        dlg = ShowMainDialog()
        dlg.BeendenToolStripMenuItemClick(Nothing, EventArgs.Empty)
        Assert.True(dlg.IsDisposed)
    End Sub
End Class
