Imports System.Reflection

''' <summary>
''' What the tests share: a temporary folder, the program's settings, the main window as the
''' program builds it, message pumping and answers to dialogs.
''' </summary>
Module TestSupport
    Public Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Writes settings of the tab Allgemein under their registry names.
    ''' </summary>
    Public Sub Settings(ByVal ParamArray namesAndValues() As String)
        For i As Integer = 0 To namesAndValues.Length - 1 Step 2
            SetRegKeyValue("Allgemein", namesAndValues(i), namesAndValues(i + 1))
        Next
    End Sub

    ''' <summary>
    ''' Fresh settings, a scanner whose memory holds these records and a new UGS folder; returns
    ''' the folder.
    ''' </summary>
    Public Function Scanner(ByVal ParamArray records() As String) As String
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\MITETOR GmbH\MITETOR-BC-Sync-Formula", False)
        Dim folder As String = NewFolder()
        Dim memory As String = Path.Combine(folder, "memory.txt")
        File.WriteAllLines(memory, records)
        Environment.SetEnvironmentVariable("FORMULA_F735_DATA", memory)
        Settings("UGSHome", folder, "FeldIndex-Lfd.-Nr", "0", "FeldIndex-Artikel-Nr", "1", "FeldIndex-Menge", "2", "FeldIndex-Kommissions-Nr", "3")
        Return folder
    End Function

    ''' <summary>
    ''' The main window as MainDialog.Main creates it, on a windir whose system folder holds the
    ''' three DLLs, shown so that the scanner control comes up. The licence timer is stopped: tests
    ''' begin behind the licence check.
    ''' </summary>
    Public Function ShowMainDialog() As MainDialog
        Dim windir As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(windir, "system"))
        For Each dll As String In New String() {"AtUsbHid.dll", "Formula.dll", "Formula.ocx"}
            File.WriteAllText(Path.Combine(windir, "system", dll), "")
        Next
        Environment.SetEnvironmentVariable("windir", windir)
        Dim dlg As New MainDialog()
        CType(Field(dlg, "m_TimerLookupProductInfos"), Timer).Stop()
        dlg.Show()
        Pump(100)
        Return dlg
    End Function

    ''' <summary>
    ''' Reads the settings again as the main window does after the Options dialog; the licence
    ''' timer that GetOptions starts anew is stopped.
    ''' </summary>
    Public Sub ApplyOptions(ByVal dlg As MainDialog)
        dlg.GetOptions()
        CType(Field(dlg, "m_TimerLookupProductInfos"), Timer).Stop()
    End Sub

    ''' <summary>
    ''' Disposes the window, also when it has closed itself, with its tray icon once its balloon is
    ''' up: Mono's NotifyIcon, left with a balloon, crashes the process in its finalizer at exit.
    ''' Its timers, which it does not dispose, are stopped first.
    ''' </summary>
    Public Sub Release(ByVal dlg As MainDialog)
        CType(Field(dlg, "m_Timer"), Timer).Stop()
        CType(Field(dlg, "m_TimerLookupProductInfos"), Timer).Stop()
        Pump(300)
        dlg.Dispose()
        CType(Field(dlg, "m_notifyIcon"), NotifyIcon).Dispose()
    End Sub

    Public Function Field(ByVal owner As Object, ByVal name As String) As Object
        Return owner.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner)
    End Function

    Public Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Public Function Rows(ByVal dlg As MainDialog) As List(Of String)
        Return Find(Of ListView)(dlg, "m_RawData").Items.Cast(Of ListViewItem)() _
            .Select(Function(item) String.Join(" ", item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(cell) cell.Text))).ToList()
    End Function

    ''' <summary>
    ''' Runs the message loop until the condition holds or the time is up.
    ''' </summary>
    Public Function Pump(ByVal milliseconds As Integer, Optional ByVal condition As Func(Of Boolean) = Nothing) As Boolean
        Dim until As DateTime = DateTime.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            If condition IsNot Nothing AndAlso condition() Then Return True
            Threading.Thread.Sleep(10)
        Loop While DateTime.Now < until
        Return condition Is Nothing
    End Function

    ''' <summary>
    ''' Runs the action and answers each dialog it shows: a message box with the answer, a file
    ''' dialog with the file (Nothing cancels), another modal form with OK or Cancel, or, given a
    ''' list for them, by closing it and keeping it there. Returns the message boxes' texts.
    ''' </summary>
    Public Function Answering(ByVal answer As DialogResult, ByVal action As Action, Optional ByVal file As String = Nothing, Optional ByVal shown As List(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim watcher As New Timer()
        watcher.Interval = 20
        AddHandler watcher.Tick, Sub()
                                     For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If Not box.Modal OrElse Not box.Visible OrElse box.DialogResult <> DialogResult.None Then Continue For
                                         If box.GetType().Name = "MessageBoxForm" Then
                                             texts.Add(CStr(Field(box, "msgbox_text")))
                                             box.DialogResult = answer
                                         ElseIf box.GetType().Name = "DialogForm" Then
                                             If file Is Nothing Then
                                                 box.DialogResult = DialogResult.Cancel
                                             Else
                                                 AllControls(box).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                                 CType(box.AcceptButton, Button).PerformClick()
                                             End If
                                         ElseIf shown IsNot Nothing AndAlso Not shown.Contains(box) Then
                                             shown.Add(box)
                                             box.DialogResult = DialogResult.Cancel
                                         ElseIf answer = DialogResult.OK AndAlso box.AcceptButton IsNot Nothing Then
                                             CType(box.AcceptButton, Button).PerformClick()
                                         Else
                                             box.DialogResult = DialogResult.Cancel
                                         End If
                                     Next
                                 End Sub
        watcher.Start()
        Try
            action()
        Finally
            watcher.Dispose()
        End Try
        Return texts
    End Function

    Private Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function
End Module
