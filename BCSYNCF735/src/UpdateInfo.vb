Public Partial Class UpdateInfo
    '
    ' The constructor creates a new dialog and assigns its fields
    ' appropriately based on the supplied product information, and the
    ' update we just downloaded.
    '
    Public Sub New(ByVal strProduct As String, ByVal strVersion() As String)
        '
        ' The InitializeComponent() call is required for Windows Forms designer support.
        '
        InitializeComponent()

        Dim hasMaintenance As Boolean
        '
        ' Store a few extra fields in the dialog.
        '
        If (strVersion(3) = "Ja") Then
            hasMaintenance = True
        Else
            hasMaintenance = False
        End If
        m_downloadURL = strVersion(1)
        m_infoURL = strVersion(2)
        '
        ' Specify a URL to display information about.
        ' The InfoURL link opens the release notes when clicked.
        '
        InfoURL.Links.Clear()
        Dim ui As LinkLabel.Link = InfoURL.Links.Add(0, 29)
        ui.LinkData = m_infoURL
        '
        ' Specify the URL of the latest version.  Clicking the UpdateURL
        ' link downloads it and starts the installation.
        '
        UpdateURL.Links.Clear()
        If (hasMaintenance) Then
            ui = UpdateURL.Links.Add(0, 29)
            ui.LinkData = m_downloadURL
            '
            ' Set the Description field to something nice.
            '
            Description.Text = "BC-Sync f. Formula Version " + strVersion(0) + " verfügbar!" + ControlChars.CrLf
            Description.Text = Description.Text + ControlChars.CrLf + "Für nähere Informationen klicken Sie auf 'Informationen über das Update'." + ControlChars.CrLf
            Description.Text = Description.Text + ControlChars.CrLf + "Ein Klick auf 'Update installieren' aktualisiert Ihre Software."
        Else
            Description.Text = "BC-Sync f. Formula Version " + strVersion(0) + " verfügbar!" + ControlChars.CrLf
            Description.Text = Description.Text + ControlChars.CrLf + "Für nähere Informationen klicken Sie auf 'Informationen über das Update'." + ControlChars.CrLf
            Description.Text = Description.Text + ControlChars.CrLf + "Leider haben Sie KEINEN Wartungsvertrag mit der Beispielsoftware AG."
            Description.Text = Description.Text + ControlChars.CrLf + ControlChars.CrLf + "Um das Update zu erhalten, kontaktieren"
            Description.Text = Description.Text + ControlChars.CrLf + "Sie uns über Tel: (+49) 0000 0 00 00 00!"
        End If
    End Sub

    '
    'Clicked on the "Informationen über das Update" link.
    '
    Sub InfoURLLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        '
        ' Displays a dialog box with the Versionshinweis for this update.
        '
        Dim ad As New Advertise(m_infoURL, "Versionshinweis")
        ad.ShowDialog()
        ad.Dispose()
    End Sub

    '
    'Clicked on the "Update Installieren" link.
    '
    Sub UpdateURLLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        '
        ' Downloads and installs the latest version of BC-Sync for Formula-Textbausteine.
        '
        Dim result As String = System.IO.Path.GetTempPath()
        Try
            result = Common.DownloadFile(m_downloadURL, result, statusBar)
            System.Diagnostics.Process.Start(result)
            System.Environment.Exit(0)
        Catch ex As Exception
            Description.Text = "Download fehlgeschlagen!" + ControlChars.CrLf + ControlChars.CrLf + "Fehler: " + ex.Message + ControlChars.CrLf + ControlChars.CrLf + "Bitte versuchen Sie es zu einem späteren Zeitpunkt..."
            Description.Text = Description.Text + ControlChars.CrLf + ControlChars.CrLf + "...oder kontaktieren Sie die Hotline: 0000/ 0 00 00 00"
            Description.ForeColor = Drawing.Color.Red
            Common.LogMessage("ERROR at Function 'UpdateURLLinkClicked': " + ex.Message, "")
        End Try
    End Sub

    Public Sub OKClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    Dim m_downloadURL As String
    Dim m_infoURL As String
End Class
