Imports System
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Public Class Advertise
    Inherits System.Windows.Forms.Form


    Public Sub New(Optional ByVal destUrl As String = "http://www.vendor-site.example", Optional ByVal headerInfo As String = "Empfehlung")
        MyBase.New()

        'Der Aufruf ist für den Windows Form Designer erforderlich.
        InitializeComponent()

        'Fügen Sie alle Initialisierungen nach dem InitializeComponent()-Aufruf ein.
        Me.Text = headerInfo
        ' Navigate loads asynchronously, so the window can appear before the page; script errors
        ' on it are suppressed.
        webAdvertisement.Navigate(destUrl)

    End Sub     'New

    Public Sub OKClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
End Class
