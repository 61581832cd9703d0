''' <summary>
''' The licence manager stand-in, started as the README's start command starts it: it points the
''' licence settings at itself and refuses every licence.
''' </summary>
Public Class LicenceServer
    Implements IDisposable

    ''' <summary>
    ''' The directory of the test assembly; the server process runs there and the version file lies
    ''' beneath it.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.GetDirectoryName(GetType(LicenceServer).Assembly.Location)
    Public ReadOnly VersionFile As String = Path.Combine(Folder, "files", "BCSYNCF735", "version")
    ''' <summary>
    ''' Ends with "/", so tests append paths such as "BCSYNCF735/notes.html" directly.
    ''' </summary>
    Public ReadOnly Address As String
    Private ReadOnly server As Process

    Public Sub New()
        ' Port 0 lets the system pick a free loopback port; the listener is stopped at once so the
        ' child process can bind that port.
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        Address = "http://127.0.0.1:" & port & "/"
        ' UseShellExecute must be False for RedirectStandardOutput to work; the port is the only
        ' argument.
        Dim start As New ProcessStartInfo("mono", "LicenseServer.exe " & port)
        start.WorkingDirectory = Folder
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        server = Process.Start(start)
        ' Blocks until the process prints its first line, so no test sends a request before then.
        server.StandardOutput.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' As a class fixture this runs once, after every test of LicenceTests has finished.
        server.Kill()
    End Sub
End Class

''' <summary>
''' Licence check, update check, About and UpdateInfo against the licence manager stand-in.
''' </summary>
Public Class LicenceTests
    Implements IClassFixture(Of LicenceServer)

    ''' <summary>
    ''' One fixture instance is shared by all tests of the class.
    ''' </summary>
    Private ReadOnly server As LicenceServer

    Public Sub New(ByVal server As LicenceServer)
        Me.server = server
        Scanner()
        File.WriteAllText(server.VersionFile, "1.0.1.0")
    End Sub

    Private Sub OnLookupInfoTimer(ByVal dlg As MainDialog)
        ' Calls the timer handler directly instead of waiting for a tick.
        dlg.OnLookupInfoTimer(Nothing, EventArgs.Empty)
        Release(dlg)
    End Sub

    Private Function Balloon(ByVal dlg As MainDialog) As String
        ' m_notifyIcon is private, so Field reads it to get the balloon text.
        Return CType(Field(dlg, "m_notifyIcon"), NotifyIcon).BalloonTipText
    End Function

    <Fact>
    Public Sub TheRefusedLicenceAsksForANumberAndClosesThenANewerVersionIsOffered()
        Dim dlg As MainDialog = ShowMainDialog()
        Dim shown As New List(Of Form)
        Dim texts As List(Of String) = Answering(DialogResult.OK, Sub() OnLookupInfoTimer(dlg), Nothing, shown)
        ' The refusal message is the only text expected, yet the update check still runs after the
        ' dialog is disposed.
        Assert.Equal({"Die Lizenz-Nr 'Demo' ist ungültig! Bitte kontaktieren Sie die Muster Datentechnik AG!"}, texts)
        Assert.True(dlg.IsDisposed)
        Assert.Equal("Neue Version 1.0.1.0 verfügbar", Balloon(dlg))
        Assert.Contains(shown, Function(form) TypeOf form Is UpdateInfo)
    End Sub

    <Fact>
    Public Sub AnOlderVersionIsUpToDateAndTheSameVersionSaysNothing()
        Dim balloons As New List(Of String)
        For Each version As String In {"0.9.0.0", "1.0.0.0"}
            File.WriteAllText(server.VersionFile, version)
            Dim dlg As MainDialog = ShowMainDialog()
            ' Cleared first, so an empty text afterwards shows that nothing was written during
            ' this pass.
            CType(Field(dlg, "m_notifyIcon"), NotifyIcon).BalloonTipText = ""
            Answering(DialogResult.OK, Sub() OnLookupInfoTimer(dlg))
            balloons.Add(Balloon(dlg))
        Next
        Assert.Equal({"BCSYNCF735 ist auf dem neuesten Stand!", ""}, balloons)
    End Sub

    <Fact>
    Public Sub TheAboutBoxShowsTheLicenceAndItsRefusal()
        Dim trial As New BraroLor.MyLicenseDLL.MyLicenseDLL("BCSYNCF735")
        Dim dlg As MainDialog = ShowMainDialog()
        Dim shown As New List(Of Form)
        Answering(DialogResult.OK, Sub() dlg.AboutClick(Nothing, EventArgs.Empty), Nothing, shown)
        ' Exactly one form is shown, and it must be the About box.
        Dim about As About = Assert.IsType(Of About)(Assert.Single(shown))
        ' The four boxes are read by name in this order; the expiry is today plus 30 days in the
        ' current culture's short date format.
        Assert.Equal({"Demo", "30-Tage Testlizenz", Today.AddDays(30).ToShortDateString(), "Lizenz ungültig"},
                     {"SerNo", "LicenseOwner", "DateOfExpiration", "LicenseMessage"}.Select(Function(name) Find(Of TextBox)(about, name).Text))
        Release(dlg)
    End Sub

    <Fact>
    Public Sub RegistrationChecksTheTypedNumberAndKeepsTheFieldEditable()
        ' Built directly with "Demo" and three empty strings, without the main window.
        Using about As New About("Demo", "", "", "")
            about.LicenseDialog()
            Find(Of TextBox)(about, "SerNo").Text = "4711-0815"
            about.OKClick(Nothing, EventArgs.Empty)
            Assert.Equal("Lizenz ungültig", Find(Of TextBox)(about, "LicenseMessage").Text)
            Assert.True(Find(Of TextBox)(about, "SerNo").Enabled)
            ' The ampersand marks the access key; the button still offers registration after the
            ' refusal.
            Assert.Equal("&Registrieren", Find(Of Button)(about, "OK").Text)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateInfoOffersTheUpdateOnlyWithAMaintenanceContract()
        ' The two arrays differ only in the last element, "Ja" against "Nein".
        Using withContract As New UpdateInfo("BCSYNCF735", {"1.0.1.0", "http://x/setup.exe", "http://x/notes.html", "Ja"}),
              without As New UpdateInfo("BCSYNCF735", {"1.0.1.0", "http://x/setup.exe", "http://x/notes.html", "Nein"})
            Assert.EndsWith("Ein Klick auf 'Update installieren' aktualisiert Ihre Software.", Find(Of Label)(withContract, "Description").Text)
            Assert.Equal(1, Find(Of LinkLabel)(withContract, "UpdateURL").Links.Count)
            Assert.Contains("Leider haben Sie KEINEN Wartungsvertrag", Find(Of Label)(without, "Description").Text)
            ' Without a contract the UpdateURL label has no link, so there is nothing to click.
            Assert.Empty(Find(Of LinkLabel)(without, "UpdateURL").Links)
        End Using
    End Sub

    <Fact>
    Public Sub AFailedDownloadIsReportedInRed()
        ' The setup address points at a path the server does not offer.
        Using info As New UpdateInfo("BCSYNCF735", {"1.0.1.0", server.Address & "BCSYNCF735/missing.exe", server.Address & "BCSYNCF735/notes.html", "Ja"})
            info.UpdateURLLinkClicked(Nothing, Nothing)
            Assert.StartsWith("Download fehlgeschlagen!", Find(Of Label)(info, "Description").Text)
            Assert.Equal(Drawing.Color.Red, Find(Of Label)(info, "Description").ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub TheInfoLinkOpensTheReleaseNotes()
        ' The setup address is empty; only the notes address is used by this handler.
        Using info As New UpdateInfo("BCSYNCF735", {"1.0.1.0", "", server.Address & "BCSYNCF735/notes.html", "Nein"})
            Dim shown As New List(Of Form)
            Answering(DialogResult.OK, Sub() info.InfoURLLinkClicked(Nothing, Nothing), Nothing, shown)
            ' The notes open in an Advertise form titled "Versionshinweis".
            Assert.Equal("Versionshinweis", Assert.IsType(Of Advertise)(Assert.Single(shown)).Text)
        End Using
    End Sub
End Class
