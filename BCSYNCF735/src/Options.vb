' Options dialog that loads the program settings from the registry section Allgemein into its
' controls. Each change is written back at once through SetRegKeyValue, and yes/no settings are
' stored as Ja or Nein. Choosing a data delimiter converts between its list name and the separator
' character and stores both. When the user clicks a delimiter, the first record of a scanner file
' is parsed into m_FieldValues; the file is chosen once per dialog. The user then pairs
' m_FieldNames entries with those values, each pair kept as a list position under
' FeldIndex-<name>, and closing is refused until the UGS directory exists.
Imports System.IO

Partial Public Class Options
    ''' <summary>
    ''' Holds the separator used to split scanner records, where an empty string means fixed record
    ''' length. Right after construction it holds the stored list name until DelimiterListClick
    ''' turns it into the character.
    ''' </summary>
    Private m_Delimiter As String
    ''' <summary>
    ''' Scanner sample file picked by the user. It stays empty until the first pick; after that,
    ''' later delimiter changes parse the same file again without asking.
    ''' </summary>
    Private m_Filename As String
    '
    ' Der Konstruktor: Liest die gespeicherten Einstellungen ein
    '
    Public Sub New
        ' 
        ' Muss für Windows Form-Designer-Unterstützung aufgerufen werden.
        '
        Me.InitializeComponent()
        ' Each setting falls back to the given default when the registry has no value for it.
        m_UGSHome.Text = GetRegKeyValue("Allgemein","UGSHome", "C:\UGS")
        ' A flag is true only for the exact text Ja, so any other stored text leaves the box
        ' unchecked.
        m_StartOnWindowsStartup.Checked = (GetRegKeyValue("Allgemein", "LoadOnWinStart", "Ja") = "Ja")
        m_MinimizeOnStartup.Checked = (GetRegKeyValue("Allgemein", "IconifyMe", "Ja") = "Ja")
        m_UseLogFile.Checked = (GetRegKeyValue("Allgemein", "UseLogFile", "Nein") = "Ja")
        m_TimeIntervall.Text = GetRegKeyValue("Allgemein", "TimeIntervall", "5")
        m_TimerEnabled.Checked = (GetRegKeyValue("Allgemein", "TimerEnabled", "Ja") = "Ja")
        m_FirstDataFieldIsCommission.Checked = (GetRegKeyValue("Allgemein", "ErstesDatenFeldIstKommissionsNr", "Nein") = "Ja")
        m_FirstTwoDigitsIsKommission.Checked = (GetRegKeyValue("Allgemein", "FirstTwoDigitsIsKommission", "Nein") = "Ja")
        m_ConvertDataToUGS.Checked = (GetRegKeyValue("Allgemein", "ConvertDataToUGS", "Nein") = "Ja")
        m_Filename = ""
        m_Delimiter = GetRegKeyValue("Allgemein", "DataDelimiter", "Leerzeichen")
        ' Called with no sender so the stored value is normalised. With no list selection it maps
        ' m_Delimiter, so Semikolon becomes ; and the list shows Semikolon. The list is not
        ' focused here, so no file dialog opens.
        DelimiterListClick(Nothing,Nothing)
    End Sub

    '
    ' Ruft das Auftragsverzeichnis im Dialog ab
    '
    Public Sub GetDirectoryClick(Sender As Object, e As System.EventArgs)
        ' The folder dialog starts from the stored directory rather than the text box, and the
        ' result is saved immediately.
        m_UGSHome.Text = GetDirectory(GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"))
        SetRegKeyValue("Allgemein", "UGSHome", m_UGSHome.Text)
    End Sub


    Public Sub M_UseLogFileCheckedChanged(sender As Object, e As System.EventArgs)
        If m_UseLogFile.Checked Then
            SetRegKeyValue("Allgemein", "UseLogFile", "Ja")
        Else
            SetRegKeyValue("Allgemein", "UseLogFile", "Nein")
        End If
    End Sub

    Public Sub TimerEnabledClick(sender As Object, e As System.EventArgs)
        If m_TimerEnabled.Checked Then
            SetRegKeyValue("Allgemein", "TimerEnabled", "Ja")
        Else
            SetRegKeyValue("Allgemein", "TimerEnabled", "Nein")
        End If
    End Sub

    
    '
    ' Schließt den Dialog
    '
    Public Sub FinishClick(Sender As Object, e As System.EventArgs)
        Close()
    End Sub

    Public Sub M_MinimizeOnStartupCheckedChanged(sender As Object, e As System.EventArgs)
        If m_MinimizeOnStartup.Checked Then
            SetRegKeyValue("Allgemein", "IconifyMe", "Ja")
        Else
            SetRegKeyValue("Allgemein", "IconifyMe", "Nein")
        End If
    End Sub


    Public Sub M_StartOnWindowsStartupCheckedChanged(sender As Object, e As System.EventArgs)
        ' The registry value is written before LoadOnStartup is tried. If LoadOnStartup reports
        ' failure, the box is hidden so the option cannot be toggled again in this dialog.
        If m_StartOnWindowsStartup.Checked Then
            SetRegKeyValue("Allgemein", "LoadOnWinStart", "Ja")
            ' LoadOnStartup will add the program to the users startup files
            If LoadOnStartup(True) = False Then
                m_StartOnWindowsStartup.Visible = False
            End If
        Else
            SetRegKeyValue("Allgemein", "LoadOnWinStart", "Nein")
            ' LoadOnStartup will remove the program from the users startup files
            If LoadOnStartup(False) = False Then
                m_StartOnWindowsStartup.Visible = False
            End If
            
        End If
    End Sub


    Public Sub M_TimeIntervallChanged(sender As Object, e As System.EventArgs)
        ' Every text change is saved as typed, and OptionsClosing saves it once more.
        SetRegKeyValue("Allgemein", "TimeIntervall", m_TimeIntervall.Text)
    End Sub

    
    '
    ' Never ever allow to close the form without checking the validity of the directories
    '
    Public Sub OptionsClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)

        ' This runs on every close, including the one from FinishClick. Setting e.Cancel keeps the
        ' dialog open, so it stays until the text box names an existing folder.
        SetRegKeyValue("Allgemein", "TimeIntervall", m_TimeIntervall.Text)
        If FolderExists(m_UGSHome.Text) Then
            SetRegKeyValue("Allgemein", "UGSHome", m_UGSHome.Text)
        Else
            MsgBox("Das UGS-Verzeichnis '" + m_UGSHome.Text + "' ist ungültig!" + vbCrLf + vbCrLf + "Bitte wählen Sie ein gültiges Verzeichnis", vbCritical)
            e.Cancel = True
        End If
    End Sub


    Public Sub NotifyMeCheckedChanged(sender As Object, e As System.EventArgs)
        ' Stored like the other flags, as Ja or Nein under its own key.
        If m_NotifyMe.Checked Then
            SetRegKeyValue("Allgemein", "NotifyMe", "Ja")
        Else
            SetRegKeyValue("Allgemein", "NotifyMe", "Nein")
        End If
    End Sub


    Public Sub ConvertDataToUGSClick(sender As Object, e As System.EventArgs)
        If m_ConvertDataToUGS.Checked Then
            SetRegKeyValue("Allgemein", "ConvertDataToUGS", "Ja")
        Else
            SetRegKeyValue("Allgemein", "ConvertDataToUGS", "Nein")
        End If
    End Sub


    Public Sub FirstTwoDigitsIsKommissionClick(sender As Object, e As System.EventArgs)
        ' The two Kommission options exclude each other: checking one unchecks the other on screen
        ' and stores Nein for it.
        If m_FirstTwoDigitsIsKommission.Checked Then
            SetRegKeyValue("Allgemein", "FirstTwoDigitsIsKommission", "Ja") 
            SetRegKeyValue("Allgemein", "ErstesDatenFeldIstKommissionsNr", "Nein") 
            m_FirstDataFieldIsCommission.Checked = False
        Else
            SetRegKeyValue("Allgemein", "FirstTwoDigitsIsKommission", "Nein")              
        End If
    End Sub

    Public Sub FirstDataFieldIsCommissionMouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        If m_FirstDataFieldIsCommission.Checked Then
            SetRegKeyValue("Allgemein", "ErstesDatenFeldIstKommissionsNr", "Ja")
            SetRegKeyValue("Allgemein", "FirstTwoDigitsIsKommission", "Nein") 
            m_FirstTwoDigitsIsKommission.Checked = False
        Else
            SetRegKeyValue("Allgemein", "ErstesDatenFeldIstKommissionsNr", "Nein")
        End If
    End Sub

    '
    ' Bestimmt den Feldtrenner, der zum Aufteilen der Daten vom Scanner im Original-Speicher verwendet wird
    '
    Public Sub DelimiterListClick(sender As Object, e As System.EventArgs)
        Dim DelimiterString As String

        ' There is no selection only when this is called from code; the current m_Delimiter is
        ' then used, which may be a list name or a separator character.
        If IsNothing(m_DelimiterList.SelectedItem) Then
            DelimiterString = m_Delimiter
        Else
            DelimiterString = m_DelimiterList.SelectedItem
        End If
        ' Names set the separator and characters set the name, so both forms end up matching. For
        ' example, a stored , yields DelimiterString Komma while m_Delimiter stays ,. An unknown
        ' value shows an error and leaves m_Delimiter as it was.
        Select Case DelimiterString
            Case "Leerzeichen" : m_Delimiter = " "
            Case "Komma"       : m_Delimiter = ","
            Case "Semikolon"   : m_Delimiter = ";"
            Case "Pipe"        : m_Delimiter = "|"
            Case "Feste Satzlänge" : m_Delimiter = ""
            Case " "           : DelimiterString = "Leerzeichen"
            Case ","           : DelimiterString = "Komma"
            Case ";"           : DelimiterString = "Semikolon"
            Case "|"           : DelimiterString = "Pipe"
            Case ""            : DelimiterString = "Feste Satzlänge"
            Case Else          : MsgBox("Ungültiges Trennzeichen oder ungültiger Satzaufbau", vbCritical)
        End Select

        m_DelimiterList.SelectedItem = DelimiterString
        ' DataDelimiter keeps the list name and TokenDelimiter the separator itself.
        SetRegKeyValue("Allgemein", "DataDelimiter", DelimiterString)
        SetRegKeyValue("Allgemein", "TokenDelimiter", m_Delimiter)

        ' Let the user look at the layout of a real file only if he recently invoked the
        ' delimiter change from the list and not via code

        If m_DelimiterList.Focused Then
            ' Cancelling the file dialog leaves m_Filename empty, so the next delimiter click asks
            ' again.
            If m_Filename.Length = 0 Then
                ' If neccessary: Read a new file
                Dim fileOpenDlg As New OpenFileDialog
                fileOpenDlg.Filter = "Alle dateien|*.*"
                fileOpenDlg.Title  = "Original-Datei vom Scanner einlesen..."
                If fileOpenDlg.ShowDialog() = DialogResult.OK Then
                    m_Filename = fileOpenDlg.FileName
                    GetDataAssignment(m_Filename)
                End If
            Else
                GetDataAssignment(m_Filename)
            End If
        End If
    End Sub

    '
    ' Assigns a scanner file to this programs internal layout
    '
    Public Sub GetDataAssignment(ByVal p_Filename As String)
        Dim currentRow() As String
        Dim fields As FileIO.TextFieldParser
        Dim currentField As Integer
        ' The parser opens the file here, so a missing file throws before the Try block and
        ' nothing needs closing.
        fields = New FileIO.TextFieldParser(p_Filename)
        Try
            ' Trimming keeps padded values from showing with surrounding spaces.
            fields.TrimWhiteSpace = True
            If m_Delimiter.Length = 0 Then
                ' Feste Satzlänge: the whole record is one field, as Split gives it to SplitRawData.
                fields.TextFieldType = FileIO.FieldType.FixedWidth
                fields.SetFieldWidths(-1)
            Else
                fields.SetDelimiters(m_Delimiter)
            End If
            ' Only the first record of the file is read, as a sample of the layout. An empty file has
            ' none, and the list then holds only the "nicht zuordnen" entry.
            currentRow = fields.ReadFields()
            ' ReadFields returns Nothing at the end of the file, so an empty array keeps the loop
            ' below from failing.
            If IsNothing(currentRow) Then currentRow = New String() {}
            m_FieldValues.Items.Clear()
            ' Empty fields are skipped, so list positions count only non-empty values. With a
            ' comma delimiter, the record a,,b puts a at 0, b at 1 and the marker at 2.
            For currentField = 0 To currentRow.GetUpperBound(0) Step 1
                ' We should not load fields twice. This might happen with formats which add an empty field
                If currentRow(currentField).Length > 0 Then
                    m_FieldValues.Items.Add(currentRow(currentField))
                End If
            Next
            ' The marker is always the last entry, which FieldNamesClick relies on when it selects
            ' Count - 1.
            m_FieldValues.Items.Add("<- nicht zuordnen ->")
        Finally
            fields.Close()
        End Try
    End Sub


    Public Sub FieldValuesClick(sender As Object, e As System.EventArgs)
        Dim SelectedItem As String
        Dim SelectedValue As String
        SelectedItem = m_FieldNames.SelectedItem
        SelectedValue = m_FieldValues.SelectedItem
        ' Without a chosen field name there is no FeldIndex- key to store under, so the click only
        ' shows a hint.
        If IsNothing(m_FieldNames.SelectedItem) Then
            MsgBox("Sie müssen ein Feld auswählen, welches diesen Daten zugeordnet werden soll.", vbInformation)
            Exit Sub
        End If

        If SelectedValue = "<- nicht zuordnen ->" Then
            If MsgBox("Wollen Sie die Zuordnung für das Feld '" + SelectedItem + "' löschen?", vbQuestion Or vbYesNo) = vbYes Then
                ' -1 is the value FieldNamesClick treats as no assignment.
                SetRegKeyValue("Allgemein", "FeldIndex-" + SelectedItem, "-1")
            End If
        Else
            If MsgBox("Wollen Sie '" + SelectedValue + "' dem Feld '" + SelectedItem + "' zuordnen?", vbQuestion Or vbYesNo) = vbYes Then
                ' The position in the current list is stored, and FieldNamesClick reads it back to
                ' preselect the value.
                SetRegKeyValue("Allgemein", "FeldIndex-" + SelectedItem, m_FieldValues.SelectedIndex.ToString())
            End If
        End If
    End Sub

    Public Sub FieldNamesClick(sender As Object, e As System.EventArgs)
        Dim SelectedItem As String
        Dim SelectedValue As Integer
        SelectedItem = m_FieldNames.SelectedItem
        ' An empty value list means no sample file has been parsed yet, because GetDataAssignment
        ' always adds at least the marker.
        If m_FieldValues.Items.Count = 0 Then
            MsgBox("Klicken Sie auf ein Trennzeichen, um eine bestehende Scanner-Datei zu laden")
            Exit Sub
        End If
        ' A missing entry reads as -1, and Convert.ToInt16 throws on text that is not a whole
        ' number in its range.
        SelectedValue = System.Convert.ToInt16(GetRegKeyValue("Allgemein", "FeldIndex-" + SelectedItem, "-1"))
        If SelectedValue = -1 Then
            m_FieldValues.SelectedIndex = m_FieldValues.Items.Count - 1
        Else
            ' An index saved from a file with more fields than the current sample is out of range.
            ' With three values plus the marker (Count 4), a stored 5 selects the marker and
            ' resets the entry to -1.
            If SelectedValue >= m_FieldValues.Items.Count Then
                m_FieldValues.SelectedIndex = m_FieldValues.Items.Count - 1
                SetRegKeyValue("Allgemein", "FeldIndex-" + SelectedItem, "-1")
            Else
                m_FieldValues.SelectedIndex = SelectedValue
            End If
        End If
    End Sub
    

End Class
