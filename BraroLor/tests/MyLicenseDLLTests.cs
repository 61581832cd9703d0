/*
 * Runs MyLicenseDLL against a small HTTP server on a free loopback port. The constructor starts
 * that server on a background thread and writes the four server addresses into the current user's
 * registry, each ending in its own value name so the server can tell which one was called. Each
 * test sets answer before the code under test sends a request. Serve then records the request's
 * path and query and replies with answer's text. Per-product values are read back through Stored.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using BraroLor.MyLicenseDLL;
using Microsoft.Win32;
using Xunit;

/// <summary>
/// MyLicenseDLL against a licence server that the test runs on 127.0.0.1; it never accepts a licence.
/// </summary>
public class MyLicenseDLLTests : IDisposable {
    /// <summary>
    /// Root key under HKEY_CURRENT_USER. The System subkey holds the server addresses, and each
    /// product has a subkey of its own.
    /// </summary>
    private const string Settings = @"SOFTWARE\MITETOR GmbH\LicenseManager\";
    private readonly HttpListener listener = new HttpListener();
    /// <summary>
    /// A new random name per test instance, so per-product registry values start empty and one test
    /// never sees another test's values.
    /// </summary>
    private readonly string product = "P" + Guid.NewGuid().ToString("N");
    /// <summary>
    /// Holds the path and query of each request in arrival order.
    /// </summary>
    private readonly List<string> requests = new List<string>();
    /// <summary>
    /// Until a test sets this, calling it throws, and Serve's catch then ends the serving loop.
    /// </summary>
    private Func<HttpListenerRequest, string> answer;

    public MyLicenseDLLTests() {
        // Port 0 lets the system choose a free port. Stopping the listener frees that port for
        // HttpListener.
        TcpListener free = new TcpListener(IPAddress.Loopback, 0);
        free.Start();
        string address = "http://127.0.0.1:" + ((IPEndPoint)free.LocalEndpoint).Port + "/";
        free.Stop();
        listener.Prefixes.Add(address);
        listener.Start();
        // A background thread, so it does not keep the test process alive.
        new Thread(Serve) { IsBackground = true }.Start();
        using (RegistryKey system = Registry.CurrentUser.CreateSubKey(Settings + "System")) {
            foreach (string name in new[] { "LicCheckURL", "UpdateURL", "OnlineHelpURL", "AdvURL" })
                system.SetValue(name, address + name);
        }
    }

    public void Dispose() {
        // Makes the blocked GetContext throw, and Serve's catch absorbs that, ending the thread.
        listener.Close();
    }

    private void Serve() {
        try {
            while (true) {
                HttpListenerContext context = listener.GetContext();
                lock (requests)
                    requests.Add(context.Request.Url.PathAndQuery);
                byte[] body = Encoding.UTF8.GetBytes(answer(context.Request));
                context.Response.OutputStream.Write(body, 0, body.Length);
                context.Response.Close();
            }
        }
        catch (Exception) {
        }
    }

    /// <summary>
    /// Returns null when the product key or the value is missing, or when the value is not a
    /// string.
    /// </summary>
    private static string Stored(string product, string name) {
        using (RegistryKey key = Registry.CurrentUser.OpenSubKey(Settings + product))
            return key?.GetValue(name) as string;
    }

    [Fact]
    public void ARefusedLicenceIsInvalid() {
        answer = request => "Valid::=0\r\n";
        MyLicenseDLL licence = new MyLicenseDLL(product);
        licence.checkLicense(product, "4711");
        Assert.Equal((int)statusCodeEnum.licNo_rejected, licence.GetStatusCode());
        Assert.Equal("Lizenz ungültig", licence.GetStatusMsg());
        // The serial number and product go into the query of the LicCheckURL address.
        Assert.Equal("/LicCheckURL?Product=" + product + "&SerNo=4711", requests[0]);
    }

    [Fact]
    public void AnUnreadableAnswerIsNoConnectionAndTheAdvertisingAddressComesFromTheServer() {
        // Only the AdvURL address gets lines of the form name::=value. Every other address gets
        // HTML.
        answer = request => request.Url.AbsolutePath == "/AdvURL" ? "URL::=http://ads.invalid/3.html\r\nAdvID::=4\r\n" : "<html>Proxy</html>";
        MyLicenseDLL licence = new MyLicenseDLL(product);
        licence.checkLicense(product);
        Assert.Equal((int)statusCodeEnum.licNoInternet, licence.GetStatusCode());
        Assert.StartsWith("Fehler: ", licence.GetStatusMsg());
        Assert.Equal("unbekannter Lizenz-Inhaber", licence.GetOwner());
        Assert.Equal("http://ads.invalid/3.html", licence.GetAdvertiseURL());
        Assert.Equal("4", Stored(product, "AdvID"));
    }

    [Fact]
    public void AFirstStartSetsUpAThirtyDayTrial() {
        MyLicenseDLL licence = new MyLicenseDLL(product);
        Assert.Equal((int)statusCodeEnum.licInvalid, licence.GetStatusCode());
        Assert.Equal("30 Tag(e) verbleiben zum Testen!", licence.GetStatusMsg());
        Assert.Equal(DateTime.Today.AddDays(30).ToShortDateString(), licence.GetExpirationDate());
        Assert.Equal("Demo", licence.GetSerNo());
        Assert.Equal("30-Tage Testlizenz", new MyLicenseDLL(product).GetOwner());
    }

    [Fact]
    public void RegisterLicenseStoresNothingUnlessTheStatusIsZero() {
        answer = request => "Valid::=0\r\n";
        MyLicenseDLL licence = new MyLicenseDLL(product);
        licence.RegisterLicense("4711", product);
        licence.checkLicense(product, "4711");
        licence.RegisterLicense("4711", product);
        // One call comes before any check and one after a rejected check, and neither stores
        // SerNo.
        Assert.Null(Stored(product, "SerNo"));
    }

    [Fact]
    public void TheUpdateAnswerIsReadInTheOrderTheCallersUse() {
        answer = request => request.QueryString["Product"] == product
            ? "Valid::=1\r\nVersion::=2.0.0.0\r\nDownload::=http://x/setup.exe\r\nNotes::=http://x/notes.html\r\n"
            : "Valid::=0\r\n";
        MyLicenseDLL licence = new MyLicenseDLL(product);
        Assert.Equal(new[] { "2.0.0.0", "http://x/setup.exe", "http://x/notes.html", "Nein" }, licence.mitetorUpdate(product, "1.0.0.0"));
        Assert.Equal(new[] { "Other", "", "", null }, licence.mitetorUpdate("Other", "1.0.0.0"));
        Assert.Equal(new[] { product, "", "", "Nein" }, licence.mitetorUpdate(product, ""));
        // Three calls send only two requests, so one of them is answered without asking the
        // server.
        Assert.Equal(2, requests.Count);
    }

    [Fact]
    public void OnlineHelpAsksTheSettingsAddress() {
        answer = request => "Help::=http://x/help/" + request.QueryString["Product"] + "\r\n";
        // The answer echoes the Product query parameter, which shows the product name was sent.
        Assert.Equal("http://x/help/" + product, new MyLicenseDLL(product).OnlineHelp(product));
    }

    [Fact]
    public void AdvertisingComesOnceADayAfterNoon() {
        MyLicenseDLL licence = new MyLicenseDLL(product);
        // The threshold is one minute after noon today.
        bool afterNoon = DateTime.Now > DateTime.Today.AddHours(12).AddMinutes(1);
        Assert.Equal(afterNoon, licence.AdvertiseNow(product));
        using (RegistryKey key = Registry.CurrentUser.CreateSubKey(Settings + product))
            key.SetValue("NextAdv", DateTime.Today.AddDays(-1).ToShortDateString() + " 12:00:00");
        Assert.True(licence.AdvertiseNow(product));
        Assert.False(licence.AdvertiseNow(product));
        // A showing moves the next one to tomorrow noon, which is why the second call right after
        // returns false.
        Assert.Equal(DateTime.Today.AddDays(1).ToShortDateString() + " 12:00:00", Stored(product, "NextAdv"));
    }
}
