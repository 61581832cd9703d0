' Runs a Windows Forms dialog with a notify icon that receives records from the axFormulaF735
' control, lists them in m_RawData and writes them out through UGSFile, grouped by KomNr. Main
' allows one running instance through a named mutex. The constructor checks the required files and
' reads settings with GetOptions, which also starts a polling timer. Each tick calls ReceiveData
' unless m_IsReceiving is set. ReceiveData opens the control and feeds test lines to the DataEvent
' handler, which parses each one with SplitRawData. OutputCompleteEvent then saves, clears and
' closes, and a second timer runs the license and update checks.
Option Explicit On
Imports System.IO
Imports System.ComponentModel

Friend Class MainDialog
    Public Sub New()
        ' Runs before InitializeComponent, so a missing-file message appears before any control on
        ' the form is created.
        CheckMandatoryDLLs()


        ' This call is required by the Windows Form Designer.
        'Windows Form-Designer
        Try
            InitializeComponent()
        Catch ex As Exception
            ' The exception is logged and swallowed, so construction goes on even if the form's
            ' controls were not built.
            Common.LogMessage("New(): Critical Error" & vbNewLine & ex.Message & vbNewLine & ex.Source, "")
        End Try


        ' Add any initialization after the InitializeComponent() call.

        Text = Text & Me.GetType().Assembly.GetName.Version.ToString
        ' GetOptions sets m_MinimizeOnStartup, so it must come before the check below; it also
        ' creates the polling timer and may start it.
        GetOptions()
        If m_MinimizeOnStartup Then
            Hide()
        End If
        ' Cleared so that the first timer tick is free to call ReceiveData.
        m_IsReceiving = False
    End Sub


    Private m_UGSHome As String
    Private m_NotifyMe As Boolean
    Private m_UseLogFile As Boolean
    Private m_MinimizeOnStartup As Boolean
    Private m_StartOnWindowsStartup As Boolean
    ''' <summary>
    ''' Polling timer wired to OnTimer; GetOptions creates it only once, so later GetOptions calls
    ''' only change its interval and whether it runs.
    ''' </summary>
    Private m_Timer As Timer
    ''' <summary>
    ''' OutputCompleteEvent uses this to choose between saving and reopening automatically, or
    ''' handing over to TerminateClick.
    ''' </summary>
    Private m_TimerEnabled As Boolean
    ''' <summary>
    ''' Milliseconds; GetOptions multiplies the stored seconds by 1000, so the default 5 gives 5000.
    ''' </summary>
    Private m_TimeIntervall As Integer
    Private m_FirstDataFieldIsCommission As Boolean
    ''' <summary>
    ''' When set, SplitRawData drops the first two characters of ArtNr and, if no KomNr field is
    ''' mapped, uses them as KomNr.
    ''' </summary>
    Private m_FirstTwoDigitsIsKommission As Boolean
    ''' <summary>
    ''' SaveData returns at once unless this is set.
    ''' </summary>
    Private m_ConvertDataToUGS As Boolean
    ''' <summary>
    ''' Guard for OnTimer: while it is true, ticks do not call ReceiveData. A successful Open sets
    ''' it, and the timer branch of OutputCompleteEvent clears it.
    ''' </summary>
    Private m_IsReceiving As Boolean

    ''' <summary>
    ''' Second timer for the license, update and advertise checks; OnLookupInfoTimer stops it while
    ''' it runs and restarts it at the end.
    ''' </summary>
    Private m_TimerLookupProductInfos As System.Windows.Forms.Timer
    Private m_Product As String
    Private m_Version As String
    Private m_OnlineHelpURL As String
    ''' <summary>
    ''' Separator handed to Split in SplitRawData; the default is one space.
    ''' </summary>
    Private m_TokenDelimiter As String

    ''' <summary>
    ''' Compared with the result of axFormulaF735.Open in ReceiveData.
    ''' </summary>
    Private Const FormulaSuccess As Short = 0
    ''' <summary>
    ''' Compared with CtlState in SettingsClick.
    ''' </summary>
    Private Const FormulaStateClosed As Short = 1


    ''' <summary>
    ''' Line source for DataEvent calls made with both arguments Nothing; GetTestData creates a new
    ''' one each time.
    ''' </summary>
    Private t_DataFile As Testdaten
    ''' <summary>
    ''' Next generated LfdNr, used by SplitRawData when no LfdNr field is mapped; it rises by one
    ''' for each row added.
    ''' </summary>
    Dim m_DataCounter As Integer


    ''' <summary>
    ''' Runs checkLicense with an empty number first, so serial, owner, expiry and status reflect a
    ''' fresh check.
    ''' </summary>
    Public Sub AboutClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim mDLL As New BraroLor.MyLicenseDLL.MyLicenseDLL(Me.GetType().Assembly.GetName().Name)
        mDLL.checkLicense(Me.GetType().Assembly.GetName().Name, "")
        Dim dlg As About = New About(mDLL.GetSerNo(), mDLL.GetOwner(), mDLL.GetExpirationDate(), mDLL.GetStatusMsg())
        dlg.ShowDialog()
    End Sub
    ''' <summary>
    ''' Looks up each required file in %windir%\system, then system32, then system64, and counts it
    ''' as missing only when none of them has it. The message is shown, but the method then returns
    ''' normally.
    ''' </summary>
    Public Sub CheckMandatoryDLLs()
        'DIM ARRAY PFADE und DATEINEN 
        Dim fileName, Pfade() As String
        Dim mPFAD As String
        Dim mPFAD1 As String
        Dim mPFAD2 As String
        Dim i As Integer


        mPFAD = System.Environment.ExpandEnvironmentVariables("%windir%\system\")
        mPFAD1 = System.Environment.ExpandEnvironmentVariables("%windir%\system32\")
        mPFAD2 = System.Environment.ExpandEnvironmentVariables("%windir%\system64\")

        ' Pfade gets four slots, and the loop stops at GetUpperBound - 1, which is index 2,
        ' covering the three names set.
        ReDim Pfade(3)

        Pfade(0) = "AtUsbHid.dll"

        Pfade(1) = "Formula.dll"

        Pfade(2) = "Formula.ocx"
        fileName = ""

        For i = 0 To Pfade.GetUpperBound(0) - 1

            Dim MAINPATH As String

            MAINPATH = mPFAD & Pfade(i)
            If Common.FileExists(MAINPATH, DateTime.MinValue) = False Then
                MAINPATH = mPFAD1 & Pfade(i)
                If Common.FileExists(MAINPATH, DateTime.MinValue) = False Then
                    MAINPATH = mPFAD2 & Pfade(i)
                    If Common.FileExists(MAINPATH, DateTime.MinValue) = False Then
                        ' Each missing name goes on its own line as "  - name"; a non-empty
                        ' fileName is what triggers the message.
                        fileName = fileName & vbNewLine & "  " & "-" & " " & Pfade(i)
                    End If
                End If
            End If

        Next
        If fileName.Length > 0 Then
            MsgBox("Die folgenden DLLs fehlen: " & fileName & vbNewLine & "Bitte kontaktieren Sie die MITETOR GmbH!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "System-Fehler - Das Programm wird abgebrochen!")


        End If
    End Sub

    ''' <summary>
    ''' The configuration is loaded before DataEvent is enabled; an exception from either step only
    ''' produces a message box.
    ''' </summary>
    Private Sub MainDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            LoadSettings(Nothing, Nothing)

            axFormulaF735.DataEventEnabled = True

        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub

    ' We call a custom Main which we will need to add manually since we're using an STA thread.
    <STAThread()> _
    Public Shared Sub Main()
        Try
            Dim Created As Boolean

            ' A second start gets Created = False and shows the message below instead of a form.
            Dim single_app As New System.Threading.Mutex(False, "68530BAB-0D2F-49FE-9619-8EE0F5B2EE62", Created)

            'Wenn das Mutex schon besteht wird Created Auf False gesetzt. Wenn nicht auf True gesetzt
            If Created Then

                Dim MainDlg As MainDialog

                MainDlg = New MainDialog
                System.Windows.Forms.Application.Run(MainDlg)
                ' Keeps the mutex referenced until Run returns, so it cannot be collected, freeing
                ' its name, while the form is open.
                GC.KeepAlive(single_app)


            Else

                MsgBox("BC-Sync f" & Chr(246) & "r Formula wurde bereits gestartet!" + vbNewLine + vbNewLine + "Bitte pr" & Chr(252) & "fen Sie die Statusleiste.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)


            End If


        Catch ex As Exception
            LogMessage("Main(): Kritischer Fehler" & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, "")
        End Try

    End Sub
    ''' <summary>
    ''' Reads every option from the "Allgemein" section through GetRegKeyValue; a yes/no option is
    ''' true only when its value equals "Ja", and any other text counts as off.
    ''' </summary>
    Public Sub GetOptions()
        Common.LogMessage("GetOptions(): gestartet", "")

        m_UGSHome = GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS")
        ' Stored in seconds, so "5" becomes 5000 ms; a non-numeric value makes Convert.ToInt32
        ' throw.
        m_TimeIntervall = Convert.ToInt32(GetRegKeyValue("Allgemein", "TimeIntervall", "5")) * 1000
        ' Because the timer is created and wired only once, a later GetOptions call, e.g. from
        ' OptionsClick, does not attach OnTimer twice.
        If IsNothing(m_Timer) Then
            m_Timer = New Timer()
            AddHandler m_Timer.Tick, AddressOf OnTimer
            m_TimerEnabled = True
        End If
        ' OptionsClick stops the timer before showing its dialog; this branch restarts it only
        ' while polling is still enabled.
        If GetRegKeyValue("Allgemein", "TimerEnabled", "Nein") = "Ja" Then
            m_Timer.Interval = m_TimeIntervall
            m_Timer.Start()
            m_TimerEnabled = True
        Else
            m_TimerEnabled = False
            m_Timer.Stop()
        End If
        m_StartOnWindowsStartup = (GetRegKeyValue("Allgemein", "LoadOnWinStart", "Ja") = "Ja")
        m_MinimizeOnStartup = (GetRegKeyValue("Allgemein", "IconifyMe", "Ja") = "Ja")
        m_NotifyMe = (GetRegKeyValue("Allgemein", "NotifyMe", "Ja") = "Ja")
        m_UseLogFile = (GetRegKeyValue("Allgemein", "UseLogFile", "Nein") = "Ja")
        m_FirstDataFieldIsCommission = (GetRegKeyValue("Allgemein", "ErstesDatenFeldIstKommissionsNr", "Nein") = "Ja")
        m_FirstTwoDigitsIsKommission = (GetRegKeyValue("Allgemein", "FirstTwoDigitsIsKommission", "Nein") = "Ja")
        m_ConvertDataToUGS = (GetRegKeyValue("Allgemein", "ConvertDataToUGS", "Nein") = "Ja")

        m_TimerLookupProductInfos = New Timer()
        ' The first check runs about two seconds after startup; OnLookupInfoTimer recognises this
        ' exact value and switches to the long interval.
        m_TimerLookupProductInfos.Interval = 1996
        m_TimerLookupProductInfos.Enabled = True
        AddHandler m_TimerLookupProductInfos.Tick, AddressOf OnLookupInfoTimer

        m_TokenDelimiter = GetRegKeyValue("Allgemein", "TokenDelimiter", " ")
    End Sub

    ''' <summary>
    ''' Takes one record from t_DataFile when both arguments are Nothing, as in GetTestData, or else
    ''' from DeviceData. It parses the record with SplitRawData and adds at most one list row. Under
    ''' On Error Resume Next a failing statement does not stop the handler; the next statement runs
    ''' instead.
    ''' </summary>
    Private Sub axFormulaF735_DataEvent(ByVal sender As System.Object, ByVal e As AxFormula._DCyvotix32Events_DataEventEvent) Handles axFormulaF735.DataEvent
        On Error Resume Next

        Dim mRawData As String
        Dim mFormulaData As New FormulaData

        ReportState(axFormulaF735.CtlState)
        LogMessage("Receiveing Data", "")
        If (IsNothing(e) And IsNothing(sender)) Then
            mRawData = t_DataFile.ReadLine
            LogMessage("Data: " & mRawData, "")
            ' A Nothing line ends the call without touching the list.
            If IsNothing(mRawData) Then
                Exit Sub
            End If

        Else

            mRawData = axFormulaF735.DeviceData
            If IsNothing(mRawData) Then
                Exit Sub
            End If
        End If
        LogMessage("Empfangen: " & mRawData, "")

        mFormulaData = SplitRawData(mRawData)

        'CreateListView
        Dim ListItem As New ListViewItem(New String() {mFormulaData.LfdNr, mFormulaData.ArtNr, mFormulaData.Menge, mFormulaData.KomNr}, 0)

        ' Records without an ArtNr are dropped.
        If mFormulaData.ArtNr.Length = 0 Then
            Exit Sub
        End If

        ' FindItemWithText searches only the first column, without subitems or prefix matching,
        ' starting at index 0. A record whose LfdNr is already listed, e.g. a second "7", is
        ' therefore skipped, as is one with an empty LfdNr. Since m_DataCounter rises only for
        ' added rows, generated numbers stay consecutive.
        If IsNothing(m_RawData.FindItemWithText(mFormulaData.LfdNr, False, 0, False)) And mFormulaData.LfdNr.Length > 0 Then
            m_RawData.Items.Add(ListItem)
            m_DataCounter += 1
        End If
        'End CreateListView

        ReportState(axFormulaF735.CtlState)


    End Sub
    ''' <summary>
    ''' Only shows the two result codes; no state here is reset.
    ''' </summary>
    Private Sub axFormulaF735_ErrorEvent(ByVal sender As System.Object, ByVal e As AxFormula._DCyvotix32Events_ErrorEventEvent) Handles axFormulaF735.ErrorEvent
        MsgBox("Error Formula: " & e.resultCode.ToString & vbCrLf & e.resultCodeExtended.ToString)
    End Sub

    ''' <summary>
    ''' Acts only when rows were received. With polling on, it saves, clears and closes, then clears
    ''' m_IsReceiving so the next tick opens the control again. Without polling, TerminateClick
    ''' closes the control and restores the buttons.
    ''' </summary>
    Private Sub axFormulaF735_OutputCompleteEvent(ByVal sender As System.Object, ByVal e As AxFormula._DCyvotix32Events_OutputCompleteEventEvent) Handles axFormulaF735.OutputCompleteEvent
        If m_RawData.Items.Count > 0 Then
            If m_TimerEnabled = True Then

                LogMessage("Empfang beendet - schreibe UGS-Datei", "")
                ' Passing Nothing as sender makes SaveData treat this as a timer-driven save.
                SaveData(Nothing, Nothing)
                ' SaveData has already removed every row it wrote; this also drops rows left
                ' behind when m_ConvertDataToUGS is off.
                ClearDisplayClick(Nothing, Nothing)
                ReportState(axFormulaF735.CtlState)
                axFormulaF735.Close()
                m_IsReceiving = False
            Else
                TerminateClick(Nothing, Nothing)
            End If

            If m_NotifyMe Then
                NotifyMe("Daten wurden erfolgreich empfangen")
            Else
                MsgBox("Daten wurden erfolgreich empfangen", MsgBoxStyle.Exclamation)
            End If
        End If

    End Sub
    ''' <summary>
    ''' On success it locks the settings buttons, enables Terminate, sets m_IsReceiving and then
    ''' feeds test data through the DataEvent handler. On failure the buttons return to the idle
    ''' layout.
    ''' </summary>
    Public Sub ReceiveData(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim hr As Long
            hr = axFormulaF735.Open()
            If hr <> FormulaSuccess Then
                ' A timer tick while the message box is open must not open the scanner again.
                m_IsReceiving = True
                MsgBox("Fehler: " & hr & vbCrLf & "Verbindung zum Scanner konnte nicht hergestellt werden" & vbCrLf & vbCrLf & "Bitte pr" & Chr(252) & "fen Sie die Einstellungen", MsgBoxStyle.Critical)
                m_ReceiveData.Enabled = True
                m_Settings.Enabled = True
                m_SaveSettings.Enabled = True
                m_LoadSettings.Enabled = True
                m_SaveData.Enabled = False
                m_Terminate.Enabled = False
                ' Cleared after the message box closes, so the next tick retries Open.
                m_IsReceiving = False
            Else
                m_ReceiveData.Enabled = False
                m_Settings.Enabled = False
                m_SaveSettings.Enabled = False
                m_LoadSettings.Enabled = False
                m_SaveData.Enabled = False
                m_Terminate.Enabled = True
                m_IsReceiving = True
                ReportState(axFormulaF735.CtlState)
                ' Generated LfdNr values go on after the rows still listed, so they begin at 1 in an
                ' empty list.
                m_DataCounter = m_RawData.Items.Count + 1
                ' GetTestData calls the handler directly, so every test line is listed before
                ' ReceiveData returns.
                GetTestData()
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub

    Public Sub CloseClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Closes the control and stops the polling timer before the form closes.
        TerminateClick(Nothing, Nothing)
        Me.Close()
    End Sub

    Public Sub ClearDisplayClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        m_RawData.Items.Clear()

    End Sub
    ''' <summary>
    ''' On Error Resume Next lets the button reset run even if Close throws. SaveData is enabled
    ''' here, unlike in either branch of ReceiveData.
    ''' </summary>
    Public Sub TerminateClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        axFormulaF735.Close()
        m_ReceiveData.Enabled = True
        m_Settings.Enabled = True
        m_SaveSettings.Enabled = True
        m_LoadSettings.Enabled = True
        m_SaveData.Enabled = True
        m_Terminate.Enabled = False
        ' Polling stays stopped until GetOptions runs again, e.g. through OptionsClick.
        If Not IsNothing(m_Timer) Then
            m_Timer.Stop()
        End If
        ReportState(axFormulaF735.CtlState)
    End Sub
    Public Sub SettingsClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Calls Action a second time only if the control then reports the closed state;
            ' ReportState shows the state after both calls.
            axFormulaF735.Action()
            If axFormulaF735.CtlState = FormulaStateClosed Then
                axFormulaF735.Action()
            End If
            ReportState(axFormulaF735.CtlState)
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + vbCrLf + ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' p_State is matched against the Formula.StateConstant values, and a new
    ''' ComponentResourceManager loads the icon on each call. Closed and Idle share one icon, while
    ''' Error and unknown states share another.
    ''' </summary>
    Public Sub ReportState(ByVal p_State As Integer, Optional ByVal p_PrefixMsg As String = "", Optional ByVal p_PostfixMsg As String = "")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainDialog))

        ' Idle shows as connected and Busy as receiving. Any other value shows the docking-station
        ' hint.
        Select Case p_State
            Case Formula.StateConstant.FormulaStateClosed
                m_StatusText.Text = "Verbindung zum Scanner getrennt."
                m_notifyIcon.Icon = CType(resources.GetObject("mitetor_gr"), Icon)
            Case Formula.StateConstant.FormulaStateIdle
                ' Prefixes are stripped from the enum names: if CommPort.ToString gives
                ' "FormulaCommPort1", the text reads "COM1".
                m_StatusText.Text = "Verbindung hergestellt. " & "(COM" & Replace(axFormulaF735.CommPort.ToString, "FormulaCommPort", "") & ": " & Replace(axFormulaF735.BaudRate.ToString, "FormulaBaud", "") & " - " & Replace(axFormulaF735.ByteSize.ToString, "FormulaByteSize", "") & " - " & Replace(axFormulaF735.Parity.ToString, "FormulaParity", "") & ")"
                m_notifyIcon.Icon = CType(resources.GetObject("mitetor_gr"), Icon)
            Case Formula.StateConstant.FormulaStateBusy
                m_StatusText.Text = "Scanner empfängt Daten..."
                m_notifyIcon.Icon = CType(resources.GetObject("mitetor_g"), Icon)
            Case Formula.StateConstant.FormulaStateError
                m_StatusText.Text = "Allgemeiner Fehler!"
                m_notifyIcon.Icon = CType(resources.GetObject("mitetor_r"), Icon)
            Case Else
                m_StatusText.Text = "Unbekannter Fehler: Ist der Scanner in der Ladestation?"
                m_notifyIcon.Icon = CType(resources.GetObject("mitetor_r"), Icon)
        End Select


    End Sub
    Public Sub LoadSettings(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            LogMessage("Lade Konfiguration aus " & m_UGSHome, "")
            ' The path handed to Load always ends in a backslash, e.g. "C:\UGS\" for the default.
            axFormulaF735.Load(m_UGSHome & "\")
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub

    Public Sub SaveSettings(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            LogMessage("Speichere Konfiguration aus " & m_UGSHome, "")
            ' Writes the control's configuration to the same folder that LoadSettings reads from.
            axFormulaF735.Save(m_UGSHome & "\")
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Each pass of the outer loop creates one UGSFile for the KomNr of the first remaining row and
    ''' writes every row with that KomNr. It then removes those rows, so the loop ends when the list
    ''' is empty. Example: rows with KomNr A, B, A give a first pass that writes rows 1 and 3 under
    ''' A, then a second pass for B.
    ''' </summary>
    Public Sub SaveData(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_ConvertDataToUGS = False Then
            Exit Sub
        End If
        Dim IsTimerEvent As Boolean
        Dim UGSFile As New UGSFile("")

        Dim CurrentKommissionsNr As String
        Dim CurrentArtikelNr As String
        Dim CurrentMenge As Double
        Dim CurrentKommissionNr As String
        Dim CurrentLfdNr As String
        Dim CurrentFormulaData As String

        Dim LvItem As ListViewItem


        ' A Nothing sender, as OutputCompleteEvent passes, makes Create get False as its third
        ' argument; a call with a real sender gives True.
        IsTimerEvent = IsNothing(sender)

        Do While m_RawData.Items.Count > 0
            CurrentKommissionsNr = ""
            For Each LvItem In m_RawData.Items
                ' LfdNr always goes to CreateUGS_A_Satz empty.
                CurrentLfdNr = ""
                CurrentArtikelNr = Trim(LvItem.SubItems(1).Text)
                CurrentMenge = Convert.ToDouble(LvItem.SubItems(2).Text)
                CurrentKommissionNr = LvItem.SubItems(3).Text
                ' The first row of each pass fixes this pass's KomNr and creates its file.
                If CurrentKommissionsNr.Length = 0 Then
                    CurrentKommissionsNr = CurrentKommissionNr
                    UGSFile = UGSFile.Create(CurrentKommissionsNr, "", Not IsTimerEvent)
                End If
                If CurrentKommissionsNr = CurrentKommissionNr Then
                    CurrentFormulaData = UGSFile.CreateUGS_A_Satz(CurrentLfdNr, CurrentArtikelNr, CurrentMenge)
                    UGSFile.Append(CurrentFormulaData)
                End If
            Next
            ' Iterates over a copy, because removing from Items while enumerating it directly
            ' would throw.
            For Each LvItem In New ArrayList(m_RawData.Items)
                If LvItem.SubItems(3).Text = CurrentKommissionsNr Then
                    m_RawData.Items.Remove(LvItem)
                End If
            Next
        Loop

    End Sub

    Public Sub OptionsClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Polling pauses while the dialog is open; GetOptions then re-reads every setting and
        ' restarts the timer only if it is still enabled.
        If m_TimerEnabled = True Then
            m_Timer.Stop()
        End If
        Dim dlg As Options = New Options()
        dlg.ShowDialog()
        GetOptions()
    End Sub

    Public Sub HideMeClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The check box acts as a one-shot button: hiding also unchecks it, so the next click
        ' hides again.
        If HideMe.Checked = True Then
            Hide()
            HideMe.Checked = False
        End If
    End Sub

    Public Sub AnzeigenToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_MinimizeOnStartup = False
        Show()
    End Sub

    Public Sub BeendenToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Show()
        Me.Close()
    End Sub

    Public Sub AusblendenToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Hide()
    End Sub

    Public Sub OnTimer(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Common.LogMessage("OnTimer entered...", "")
        ' m_IsReceiving is the only guard against opening the scanner while a receive is in
        ' progress.
        If (m_IsReceiving = False) Then
            ReceiveData(Nothing, Nothing)
        End If

        Common.LogMessage("OnTimer exited...", "")
    End Sub

    ''' <summary>
    ''' Does nothing when m_NotifyMe is off, so callers such as OnLookupInfoTimer stay silent then.
    ''' An icon of None falls back to Info, and an empty title falls back to the form's Text.
    ''' </summary>
    Public Sub NotifyMe(ByVal p_BalloonText As String, Optional ByVal p_BalloonTitle As String = "", Optional ByVal p_BallonIcon As ToolTipIcon = ToolTipIcon.None)
        If m_NotifyMe Then
            m_notifyIcon.BalloonTipText = p_BalloonText
            If p_BallonIcon = ToolTipIcon.None Then
                m_notifyIcon.BalloonTipIcon = ToolTipIcon.Info
            Else
                m_notifyIcon.BalloonTipIcon = p_BallonIcon
            End If
            If p_BalloonTitle.Length = 0 Then
                m_notifyIcon.BalloonTipTitle = Me.Text
            Else
                m_notifyIcon.BalloonTipTitle = p_BalloonTitle
            End If
            m_notifyIcon.ShowBalloonTip(300)
        End If
    End Sub
    Public Sub GetTestData()
        ' Each line of the chosen file goes to the DataEvent handler like a record from the device.
        t_DataFile = New Testdaten()
        ' One handler call per Count, each reading the next line.
        For i As Integer = 1 To t_DataFile.Count()
            axFormulaF735_DataEvent(Nothing, Nothing)
        Next
    End Sub
    ''' <summary>
    ''' One parsed record; SplitRawData fills all four fields as text.
    ''' </summary>
    Public Class FormulaData
        Public LfdNr As String
        Public KomNr As String
        Public ArtNr As String
        Public Menge As String
    End Class
    ''' <summary>
    ''' Picks fields by the indexes stored under the "FeldIndex-..." keys; -1 means unmapped, and a
    ''' default is used instead. The indexes count only non-empty tokens.
    ''' </summary>
    Public Function SplitRawData(ByVal p_RawData As String) As FormulaData
        Dim mLfdNrIndx As Integer
        Dim mArtNrIndx As Integer
        Dim mKomNrIndx As Integer
        Dim mMengeIndx As Integer

        Dim mArray() As String
        Dim i As Integer
        Dim k As Integer

        Dim mFormulaData As New FormulaData

        '-1 = nicht belegt
        mLfdNrIndx = Convert.ToInt16(GetRegKeyValue("Allgemein", "FeldIndex-Lfd.-Nr", "-1"))
        mArtNrIndx = Convert.ToInt16(GetRegKeyValue("Allgemein", "FeldIndex-Artikel-Nr", "-1"))
        mKomNrIndx = Convert.ToInt16(GetRegKeyValue("Allgemein", "FeldIndex-Kommissions-Nr", "-1"))
        mMengeIndx = Convert.ToInt16(GetRegKeyValue("Allgemein", "FeldIndex-Menge", "-1"))

        mArray = Split(p_RawData, m_TokenDelimiter)

        'Leere Felder entfernen
        k = -1

        ' With delimiter " ", "12  A1 3" splits into "12", "", "A1", "3"; the loop keeps "12",
        ' "A1", "3", and ReDim Preserve trims to k + 1 = 3 entries. With only empty tokens, k
        ' stays -1 and the array becomes empty.
        For i = 0 To mArray.Length - 1
            If mArray(i) <> "" Then
                k = k + 1
                mArray(k) = mArray(i)
            End If
        Next
        ReDim Preserve mArray(k)


        If mLfdNrIndx = -1 Then
            ' A generated LfdNr comes from m_DataCounter, which ReceiveData sets to follow the rows
            ' still listed.
            mFormulaData.LfdNr = m_DataCounter.ToString

        Else
            ' Round-tripping through Convert.ToInt32 drops leading zeros, e.g. "007" becomes "7",
            ' so the DataEvent duplicate check compares normalised numbers.
            mFormulaData.LfdNr = Convert.ToInt32(mArray(mLfdNrIndx)).ToString
        End If

        If mArtNrIndx = -1 Then
            ' An unmapped ArtNr still yields a non-empty value, so the row passes the empty-ArtNr
            ' check.
            mFormulaData.ArtNr = "nicht zugeordnet"

        Else
            mFormulaData.ArtNr = mArray(mArtNrIndx)
            If (m_FirstTwoDigitsIsKommission = True) Then
                ' Mid from position 3 drops the first two characters: "KA4711" becomes "4711".
                mFormulaData.ArtNr = Mid(mFormulaData.ArtNr, 3)
            End If
        End If

        If mMengeIndx = -1 Then
            mFormulaData.Menge = "0"
        Else
            ' Convert.ToInt64 likewise turns "0012" into "12" and throws on non-numeric text.
            mFormulaData.Menge = Convert.ToInt64(mArray(mMengeIndx)).ToString
        End If

        If mKomNrIndx = -1 Then
            ' Reads the untrimmed token again, so "KA4711" gives "KA"; otherwise every record is
            ' grouped under the fixed "Formula".
            If (m_FirstTwoDigitsIsKommission = True) Then
                mFormulaData.KomNr = Mid(mArray(mArtNrIndx), 1, 2)
            Else
                mFormulaData.KomNr = "Formula"
            End If
        Else
            mFormulaData.KomNr = mArray(mKomNrIndx)
        End If

        Return mFormulaData


    End Function
    Public Sub OnLookupInfoTimer(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Stopped first so that no tick fires while its dialogs and network calls run; it restarts
        ' at the end.
        m_TimerLookupProductInfos.Stop()
        Dim mDLL As New BraroLor.MyLicenseDLL.MyLicenseDLL(Me.GetType().Assembly.GetName().Name)
        Dim LicenseNo As String
        Dim checkforupdate() As String
        m_Product = Me.GetType().Assembly.GetName().Name
        m_Version = Me.GetType().Assembly.GetName().Version.ToString()
        m_OnlineHelpURL = mDLL.OnlineHelp(m_Product)

        mDLL.checkLicense(Me.GetType().Assembly.GetName().Name, "")
        Select Case mDLL.GetStatusCode()
            Case BraroLor.MyLicenseDLL.statusCodeEnum.licExpired
                MsgBox("Ihre Lizenz  '" & mDLL.GetSerNo() & "' ist abgelaufen! Bitte kontaktieren Sie die Muster Datentechnik AG!")
                Me.Close()
            Case BraroLor.MyLicenseDLL.statusCodeEnum.licNo_rejected
                Dim i As Integer
                ' Starting at 2 means only a status of 0 from RegisterLicense, or an empty input,
                ' ends the loop.
                i = 2
                Do
                    LicenseNo = InputBox("Lizenz-Nr", "Die angegebene Lizenz-Nr ist ungültig.")
                    If LicenseNo.Length <> 0 Then
                        mDLL.checkLicense(Me.GetType().Assembly.GetName().Name, LicenseNo)
                        If mDLL.GetStatusCode() = 0 Then
                            mDLL.RegisterLicense(LicenseNo, m_Product)
                            i = mDLL.GetStatusCode()
                        End If
                    End If

                Loop Until (i = 0) Or (LicenseNo.Length = 0)
                ' Leaving the input empty without a successful registration keeps i nonzero and
                ' closes the form.
                If i <> 0 Then
                    MsgBox("Die Lizenz-Nr '" & mDLL.GetSerNo() & "' ist ungültig! Bitte kontaktieren Sie die Muster Datentechnik AG!")
                    Me.Close()

                End If
            Case BraroLor.MyLicenseDLL.statusCodeEnum.licNoInternet
                NotifyMe("Keine Online Verbindung!" & vbNewLine & "Bitte Netzwerkverbindung und Firewall prüfen.")
            Case BraroLor.MyLicenseDLL.statusCodeEnum.licInvalid
                NotifyMe(mDLL.GetStatusMsg())

        End Select


        Me.UseWaitCursor = True
        checkforupdate = mDLL.mitetorUpdate(m_Product, m_Version)
        Me.UseWaitCursor = False
        If checkforupdate(0) <> m_Version Then
            Dim currentVersion As System.Version = New System.Version(m_Version)
            Dim compareVersion As System.Version = New System.Version(checkforupdate(0))
            If compareVersion.CompareTo(currentVersion) > 0 Then
                NotifyMe("Neue Version " + compareVersion.ToString() + " verfügbar")
                Dim dlg As UpdateInfo = New UpdateInfo(m_Product, checkforupdate)
                dlg.ShowDialog()
            Else
                NotifyMe(m_Product & " ist auf dem neuesten Stand!")
            End If
        End If

        ' The dialog is always created but shown only when both checks pass.
        Dim dlg1 As Advertise = New Advertise(mDLL.GetAdvertiseURL(), "Empfehlung")
        If mDLL.IsAdvertised() And mDLL.AdvertiseNow(m_Product) Then
            dlg1.Show()
        End If

        ' Only the first run still finds 1996; it is replaced once by 86,400,000 / 6 = 14,400,000
        ' ms, or four hours, which later runs keep.
        If m_TimerLookupProductInfos.Interval = 1996 Then
            m_TimerLookupProductInfos.Interval = (1000 * 60 * 60 * 24) / 6 '6 x pro Tag
        End If
        m_TimerLookupProductInfos.Start()

    End Sub

End Class
