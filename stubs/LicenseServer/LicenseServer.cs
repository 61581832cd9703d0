// Stand-in for the vendor's licence manager server (licence check, update, online help and
// advertising), which cannot be had here. An HTTP server on 127.0.0.1, port from the command line,
// answering in the `name::=value` lines that MyLicenseDLL reads, computed from the request and from
// its folder files/: files/<Product>/version (newest version), setup.exe (the download),
// notes.html (release notes), help.html, and the ad pages in files/ads. The licence check always
// refuses. At start it points MyLicenseDLL's settings (LicCheckURL, UpdateURL, OnlineHelpURL,
// AdvURL under HKCU\SOFTWARE\MITETOR GmbH\LicenseManager\System) at itself.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using Microsoft.Win32;

static class LicenseServer {
    private static string files;
    private static string address;

    static void Main(string[] args) {
        files = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "files");
        address = "http://127.0.0.1:" + int.Parse(args[0]) + "/";
        HttpListener listener = new HttpListener();
        listener.Prefixes.Add(address);
        listener.Start();
        using (RegistryKey settings = Registry.CurrentUser.CreateSubKey(@"SOFTWARE\MITETOR GmbH\LicenseManager\System")) {
            settings.SetValue("LicCheckURL", address + "check");
            settings.SetValue("UpdateURL", address + "update");
            settings.SetValue("OnlineHelpURL", address + "onlinehelp");
            settings.SetValue("AdvURL", address + "advertise");
        }
        Console.WriteLine("Licence manager stand-in on " + address);
        while (true) {
            HttpListenerContext context = listener.GetContext();
            try {
                Answer(context.Request, context.Response);
            }
            catch (Exception e) {
                Console.Error.WriteLine(e.Message);
                context.Response.StatusCode = 500;
            }
            context.Response.Close();
        }
    }

    private static void Answer(HttpListenerRequest request, HttpListenerResponse response) {
        string product = request.QueryString["Product"] ?? "";
        switch (request.Url.AbsolutePath) {
            case "/check":
                Send(response, Lines("Valid", "0"));
                break;
            case "/update":
                string version = Path.Combine(files, product, "version");
                if (product.Length == 0 || !File.Exists(version))
                    Send(response, Lines("Valid", "0"));
                else
                    Send(response, Lines("Valid", "1", "Version", File.ReadAllText(version).Trim(),
                        "Download", Address(product, "setup.exe"), "Notes", Address(product, "notes.html")));
                break;
            case "/onlinehelp":
                Send(response, Lines("Help", Address(product, "help.html")));
                break;
            case "/advertise":
                string[] ads = Directory.GetFiles(Path.Combine(files, "ads")).Select(Path.GetFileName).OrderBy(name => name).ToArray();
                int id = int.Parse(request.QueryString["AdvID"] ?? "0") % ads.Length;
                Send(response, Lines("AdvURL", Address("ads", ads[id]), "AdvID", ((id + 1) % ads.Length).ToString()));
                break;
            default:
                string file = Path.Combine(files, request.Url.AbsolutePath.TrimStart('/'));
                if (!File.Exists(file)) {
                    response.StatusCode = 404;
                    return;
                }
                response.ContentType = file.EndsWith(".html") ? "text/html; charset=utf-8" : "application/octet-stream";
                byte[] content = File.ReadAllBytes(file);
                response.ContentLength64 = content.Length;
                response.OutputStream.Write(content, 0, content.Length);
                break;
        }
    }

    /// <summary>
    /// The address of a file in the folder, or an empty value when there is none.
    /// </summary>
    private static string Address(string folder, string name) {
        return File.Exists(Path.Combine(files, folder, name)) ? address + folder + "/" + name : "";
    }

    private static string Lines(params string[] namesAndValues) {
        StringBuilder text = new StringBuilder();
        for (int i = 0; i < namesAndValues.Length; i += 2)
            text.Append(namesAndValues[i]).Append("::=").Append(namesAndValues[i + 1]).Append("\r\n");
        return text.ToString();
    }

    private static void Send(HttpListenerResponse response, string text) {
        byte[] content = Encoding.UTF8.GetBytes(text);
        response.ContentType = "text/plain; charset=utf-8";
        response.ContentLength64 = content.Length;
        response.OutputStream.Write(content, 0, content.Length);
    }
}
