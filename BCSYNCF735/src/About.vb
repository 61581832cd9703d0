Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Reflection
Imports Microsoft.VisualBasic


Public Class About
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal parmSerNo As String, parmOwner As String, ByVal parmExpirationDate As String, parmStatusMsg As String)
        MyBase.New()

        'Erforderlich für den Windows Form-Designer
        InitializeComponent()

        'Code, der nach InitializeComponent ausgeführt wird

        Dim fBMP As String = Environment.CurrentDirectory & "\logo.jpg"
        ' Both image paths are built from the current working directory, not from the executable's
        ' folder.
        If Not System.IO.File.Exists(fBMP) Then
            fBMP = Environment.CurrentDirectory & "\mitetor.jpg"
        End If
        Try
            Me.CompanyLogo.Image = System.Drawing.Image.FromFile(fBMP)
        Catch ex As Exception
            ' A failed image load is only logged, so the dialog still opens without a logo.
            LogMessage("ERROR at Modul 'About' in Function 'New': Image konnte nicht geladen werden", "")
        End Try
        linkURL.Text = "www.vendor-site.example"

        'im Falle von Lizenz-Fehlern wird ein entsprechender Hinweis eingeblendet:
        If parmStatusMsg.Length <> 0 Then
            ' Without a status message, the label keeps its designer settings.
            LicenseMessage.Visible = True
            LicenseMessage.Text = parmStatusMsg
        End If

        SerNo.Text = parmSerNo
        LicenseOwner.Text = parmOwner
        DateOfExpiration.Text = parmExpirationDate
        Me.Copyright.Text = "MITETOR-BC-Sync f. DATALOGIC Formula Ver. " + Me.GetType().Assembly.GetName().Version.ToString() + ControlChars.NewLine + ControlChars.NewLine + _
                                            "Copyright (c) 2003 - " + Now.Year.ToString + " by MITETOR GmbH, Musterstadt" + ControlChars.NewLine + ControlChars.NewLine + _
                                            "Tel: 0123/ 4 56 78 90"


    End Sub     'New

    ''' <summary>
    ''' Call this before showing the form so OKClick takes the registration path.
    ''' </summary>
    Public Sub LicenseDialog()
        Me.Text = "Lizensierung..."
        SerNo.Enabled = True
        Copyright.Text = "Tragen Sie bitte im Feld 'Lizenz-Nr'" + ControlChars.NewLine + _
                                            "die Ihnen zur Verfügung gestellte Serien-Nummer ein" + ControlChars.NewLine + ControlChars.NewLine + _
                                            "Hotline: 0123/ 4 56 78 90"
        OK.Text = "&Registrieren"
    End Sub

    Public Sub OKClick(ByVal sender As Object, ByVal e As System.EventArgs)

        If Me.SerNo.Enabled Then
            ' LicenseRegistration:
            LicenseMessage.Text = "Lizenz wird geprüft. Bitte warten..."
            ' Repaints now so the waiting text is visible while the license check runs.
            Me.Refresh()
            Dim pLicense As New BraroLor.MyLicenseDLL.MyLicenseDLL(Me.GetType().Assembly.GetName().Name)
            pLicense.checkLicense(Me.GetType().Assembly.GetName().Name, Me.SerNo.Text)
            ' The labels show the check result whether or not the serial is valid.
            DateOfExpiration.Text = pLicense.GetExpirationDate
            LicenseMessage.Text = pLicense.GetStatusMsg
            LicenseOwner.Text = pLicense.GetOwner
            ' Only status 0 registers the serial and disables the box, so the next click closes
            ' the form.
            If pLicense.GetStatusCode = 0 Then 'Die eingegebene Lizenznummer ist gültig
                pLicense.RegisterLicense(Me.SerNo.Text, Me.GetType().Assembly.GetName().Name)
                SerNo.Enabled = False
                Me.OK.Text = "&OK"
            End If

        Else
            Me.Close()
        End If

    End Sub

    Public Sub LinkURLLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        Process.Start("http://www.vendor-site.example")
    End Sub 

            
End Class
