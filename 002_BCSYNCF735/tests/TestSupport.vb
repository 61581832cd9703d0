Imports System.Reflection

''' <summary>
''' What the tests share: a temporary folder, the program's settings, the main window as the
''' program builds it, message pumping and answers to message boxes.
''' </summary>
Module TestSupport
    Public Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Writes the settings under their registry names; Nothing deletes the value.
    ''' </summary>
    Public Sub Settings(ByVal ParamArray namesAndValues() As String)
        For i As Integer = 0 To namesAndValues.Length - 1 Step 2
            SetRegKeyValue("Allgemein", namesAndValues(i), If(namesAndValues(i + 1), ""))
        Next
    End Sub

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

    Public Function Field(ByVal owner As Object, ByVal name As String) As Object
        Return owner.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner)
    End Function

    Public Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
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
    ''' Runs the action and answers each message box it shows; returns their texts.
    ''' </summary>
    Public Function Answering(ByVal answer As DialogResult, ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim watcher As New Timer()
        watcher.Interval = 20
        AddHandler watcher.Tick, Sub()
                                     For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If box.GetType().Name = "MessageBoxForm" AndAlso box.Visible AndAlso box.DialogResult = DialogResult.None Then
                                             texts.Add(CStr(Field(box, "msgbox_text")))
                                             box.DialogResult = answer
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
End Module
