using Microsoft.VisualBasic;
using Microsoft.Win32;
using System;
using System.IO;
using System.Net;

namespace BraroLor.MyLicenseDLL
{
    public class MyLicenseDLL
    {
        private string m_SerNo;                   // ermittelte Lizenz-Seriennummer
        private string m_Owner;                   // ermittelter Lizenz-Inhaber
        private string m_ExpiresStr;              // ermitteltes Ablaufdatum (String)
        private string m_LicenseURL;              // URL zur Abfrage auf gültige Lizenz
        private string m_AdvertiseURL;            // URL zur Anzeige der Werbebanner 
        private string m_UpdateURL;               // URL zum Abfragen der Updates
        private string m_OnlineHelpURL;           // URL zum Abfragen der Onlinehilfe-URL
        private int m_Timeout;                    // Webserver-Request-Timeout
        private bool m_IsAdvertised;              // aktuelle Lizenz werbefrei?
        private string m_AdvertiseDestinationURL; // URL für die Benutzer-Weiterleitung http://...
        private bool m_IsWartungsVertrag;         // besteht Wartungsvertrag?
        private DateTime m_Today;                 // Aktueller Tag
        private DateTime m_ExpirationDate;        // abgelaufene Lizenz? (Datum)
        private int m_StatusCode;                 // Statuscode der Lizenz
                                                  // 0 - gültig
                                                  // 1 - abgelaufen
                                                  // 2 - ungültig
                                                  // 3 - Fehler bei der Validierung (Internet? LicServer down?)
                                                  // 4 - noch Testversion
        private string m_StatusMsg;               // Statusmeldung bei der Lizenzvalidierung

        private NetworkCredential m_Login;  // Anmelde-Informationen
        private CredentialCache m_LoginCache;

        public string GetAdvertiseURL()
        {
            if (m_IsAdvertised)
            {
                return m_AdvertiseDestinationURL;
            }
            return "";
        }
        public int GetStatusCode()
        {
            return m_StatusCode;
        }
        public string GetSerNo()
        {
            return m_SerNo;
        }
        public string GetOwner()
        {
            return m_Owner;
        }
        public string GetExpirationDate()
        {
            return m_ExpiresStr;
        }
        public string GetStatusMsg()
        {
            return m_StatusMsg;
        }
        public bool IsAdvertised()
        {
            return m_IsAdvertised;
        }
        public bool IstWartungsvertragsKunde()
        {
            return m_IsWartungsVertrag;
        }
        public MyLicenseDLL(string parmProduct)
        {
            // Webserver-Anmeldeinformationen
            m_Login = new NetworkCredential("licuser", "<PASSWORD>");
            m_LoginCache = new CredentialCache();

            m_Today = DateAndTime.Today;  // heute
            m_StatusCode = 0;           // Lizenz gültig
            m_StatusMsg = "Lizenz OK!";    // Lizenz ist OK

            // Internetadresse validieren

            m_LicenseURL = GetRegKeyValue("System", "LicCheckURL");

            // wird der LicCheckURL-Key gefunden ?
            if (m_LicenseURL.Length == 0)
            {
                // Wert in die Registrierung schreiben
                m_LicenseURL = "http://www.vendor.example/licmgr/check.php";
                SetRegKeyValue("System", "LicCheckURL", "http://www.vendor.example/licmgr/check.php");
            }

            // Update-Adresse aus der Registry holen

            m_UpdateURL = GetRegKeyValue("System", "UpdateURL");

            // UpdateURL-Key gefunden ?
            if (m_UpdateURL.Length == 0)
            {
                m_UpdateURL = "http://www.vendor.example/licmgr/update.php";
                SetRegKeyValue("System", "UpdateURL",
                    "http://www.vendor.example/licmgr/update.php");
            }

            // Online-Hilfe-Adresse aus der Registry holen

            m_OnlineHelpURL = GetRegKeyValue("System", "OnlineHelpURL");

            // OnlineHelpURL-Key gefunden ?
            if (m_OnlineHelpURL.Length == 0)
            {
                m_OnlineHelpURL = "http://www.vendor.example/licmgr/onlinehelp.php";
                SetRegKeyValue("System", "OnlineHelpURL",
                    "http://www.vendor.example/licmgr/onlinehelp.php");
            }

            // Internetadresse aus der Registry holen

            m_AdvertiseURL = GetRegKeyValue("System", "AdvURL");

            // wird der AdvURL-Key gefunden ?
            if (m_AdvertiseURL.Length == 0)
            {
                m_AdvertiseURL = "http://www.vendor.example/licmgr/advertise.php";
                SetRegKeyValue("System", "AdvURL",
                    "http://www.vendor.example/licmgr/advertise.php");
            }

            // wird m_Owner in der Registry gefunden ?
            m_Owner = GetRegKeyValue(parmProduct, "Owner");
            if (m_Owner.Length == 0)
            {
                SetRegKeyValue(parmProduct, "Owner", "30-Tage Testlizenz");
            }



            // Ablaufdatum aus der Registry holen
            m_ExpiresStr = GetRegKeyValue(parmProduct, "Expires");

            // wird m_Expires in der Registry gefunden ?
            if (m_ExpiresStr.Length == 0)
            {
                // 30 Tage Testphase
                m_ExpirationDate = m_Today.AddDays(30);
                m_ExpiresStr = m_ExpirationDate.ToShortDateString();
                SetRegKeyValue(parmProduct, "Expires", m_ExpiresStr);
            }
            else
            {
                m_ExpirationDate = Convert.ToDateTime(m_ExpiresStr);
            }

            // wird m_SerNo in der Registry gefunden ?
            m_SerNo = GetRegKeyValue(parmProduct, "SerNo", "Demo");

            // ist keine Seriennummer im Registry vorhanden, dann erfolgt Demo-Abfrage
            if (string.CompareOrdinal(m_SerNo, "Demo") == 0)
            {
                m_StatusCode = 4;
                m_StatusMsg = (DateAndTime.DateDiff(DateInterval.Day, m_Today, m_ExpirationDate,
                    FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)).ToString()
                    + " Tag(e) verbleiben zum Testen!";
            }

            // Server-Timeout aus der Registry holen
            string strTemp = GetRegKeyValue("System", "HttpTimeout", "10");
            m_Timeout = checked(Convert.ToInt32(strTemp) * 1000);

            // default-Werte
            m_IsAdvertised = true;           // Werbung wird akzeptiert!
            m_IsWartungsVertrag = false;     // kein Wartungsvertrag vorhanden
        }
        private Stream mitetorHttpWebRequest(string strURL)
        {
            System.Net.HttpWebRequest objWebRequest;
            System.Net.HttpWebResponse objWebResponse;

            // HTTPWebRequest mit dem Lizenz-Server herstellen

            try
            {
                // Anfrage erzeugen
                objWebRequest = (System.Net.HttpWebRequest)System.Net.WebRequest.Create(strURL);

                // Server-Timeout setzen
                objWebRequest.Timeout = m_Timeout;

                // Anmeldeinformationen adden
                m_LoginCache.Add(new Uri(strURL), "Basic", m_Login);
                objWebRequest.Credentials = m_LoginCache;

                // Antwort vom Server erzeugen
                objWebResponse = (System.Net.HttpWebResponse)objWebRequest.GetResponse();
            }
            catch (WebException ex)
            {
                Interaction.MsgBox("Internet-Verbindungsfehler: " + ex.Status.ToString());
                return Stream.Null;
            }

            return objWebResponse.GetResponseStream();
        }
        public void checkLicense(string strProduct, string strSerNo = "")
        {
            StreamReader objStreamReader = default;
            string strBuffer;
            int intValid;
            string strURLCmd;

            // wurde eine neue Lizenz-Nr. beim Startup übergeben?
            if (strSerNo.Length > 0)
            {
                m_SerNo = strSerNo;
                m_StatusCode = 2;  // Lizenz ungültig (weil auf Demo gesetzt)
            }

            try
            {
                // Lizenz-Abfrage vorbereiten
                if (strSerNo.Length == 0)
                {
                    strURLCmd = m_LicenseURL + "?Product=" + strProduct + "&SerNo=" + m_SerNo;
                }
                else
                {
                    strURLCmd = m_LicenseURL + "?Product=" + strProduct + "&SerNo=" + strSerNo;
                }

                // StreamReader mit dem Lizenz-Server herstellen
                objStreamReader = new StreamReader(mitetorHttpWebRequest(strURLCmd));

                // Lizenz-Test
                // ===> gültig ?
                strBuffer = objStreamReader.ReadLine();
                DebugMsg(strBuffer, "Lizenz-Abfrage");
                strBuffer = Strings.Mid(strBuffer, Strings.InStr(strBuffer, "::=", CompareMethod.Binary) + 3); // "::=" an dritter Pos ableiten
                intValid = Convert.ToInt32(strBuffer);

                if (intValid == 0)
                {
                    // Lizenz ungültig
                    m_StatusCode = 2;
                    m_StatusMsg = "Lizenz ungültig";
                    objStreamReader.Close();
                    return;
                }

                // Lizenz-Ablaufdatum
                strBuffer = objStreamReader.ReadLine();
                DebugMsg(strBuffer, "Ablaufdatum");
                strBuffer = Strings.Mid(strBuffer, Strings.InStr(strBuffer, "::=", CompareMethod.Binary) + 3); // "::=" an dritter Pos ableiten

                if (m_StatusCode == 4) // prüfen ob in der Testperiode immer 30 Tage bleiben
                {
                    m_ExpirationDate = Convert.ToDateTime(m_ExpiresStr);  // ExpiresStr aus der Registry holen
                    if (DateAndTime.DateDiff("d", DateAndTime.Now, m_ExpirationDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 30)
                    {
                        m_ExpirationDate = DateAndTime.Now.AddDays(-1);
                        m_ExpiresStr = m_ExpirationDate.ToShortDateString();
                    }
                }
                else
                {
                    m_ExpirationDate = Convert.ToDateTime(strBuffer);
                }

                // Lizenz-Inhaber
                strBuffer = objStreamReader.ReadLine();
                DebugMsg(strBuffer, "Lizenz-Inhaber");
                strBuffer = Strings.Mid(strBuffer, Strings.InStr(strBuffer, "::=", CompareMethod.Binary) + 3); // "::=" an dritter Pos ableiten

                // Statusmeldung
                if (intValid != 1)
                {
                    m_StatusCode = 2;
                    m_StatusMsg = "Lizenz ungültig";
                }
                else
                {
                    if (DateTime.Compare(m_Today, m_ExpirationDate) > 0)
                    {
                        m_StatusCode = 1;
                        m_StatusMsg = "Lizenz abgelaufen";
                    }
                    else if (m_StatusCode != 4)
                    {
                        m_StatusCode = 0;
                        m_StatusMsg = "Lizenz OK";
                    }
                    // Lizenz-Inhaber holen
                    m_Owner = strBuffer;
                }

                // ===> Werbung erlaubt?
                strBuffer = objStreamReader.ReadLine();
                DebugMsg(strBuffer, "Advertisment");
                strBuffer = Strings.Mid(strBuffer, Strings.InStr(strBuffer, "::=", CompareMethod.Binary) + 3); // "::=" an dritter Pos ableiten
                if (string.CompareOrdinal(strBuffer, "Ja") == 0)
                {
                    m_IsAdvertised = true;
                }
                else
                {
                    m_IsAdvertised = false;
                }

                // ===> Wartungsvertrag vorhanden?
                strBuffer = objStreamReader.ReadLine();
                DebugMsg(strBuffer, "Wartungsvertrag?");
                strBuffer = Strings.Mid(strBuffer, Strings.InStr(strBuffer, "::=", CompareMethod.Binary) + 3); // "::=" an dritter Pos ableiten

                if (string.CompareOrdinal(strBuffer, "Ja") == 0)
                {
                    m_IsWartungsVertrag = true;
                }
                else
                {
                    m_IsWartungsVertrag = false;
                }

            }
            catch (Exception ex)
            {
                m_StatusCode = 3;
                m_Owner = "unbekannter Lizenz-Inhaber";
                m_StatusMsg = "Fehler: " + ex.Message;
                objStreamReader.Close();
            }

            // raus in die Welt
            objStreamReader.Close();

            if (m_IsAdvertised)
            {
                m_AdvertiseDestinationURL = mitetorAdvertise(strProduct);
            }
            return;
        }

        public string[] mitetorUpdate(string strProduct, string strVersion)
        {
            // prüft nach Updates für die installierte Version
            StreamReader objStreamReader = default;
            string strResult;
            string[] strReturn = new string[4];


            // schon initialisiert aufgrund eines Fehlers ?
            if (strVersion.Length == 0)
            {
                strReturn[0] = strProduct;
                strReturn[1] = "";
                strReturn[2] = "";
                strReturn[3] = "Nein";

                return strReturn;
            }

            try
            {
                // Lizenz-Abfrage vorbereiten
                string strURLCmd = m_UpdateURL + "?Product=" + strProduct;
                strURLCmd = strURLCmd + "&Version=" + strVersion;

                // StreamReader mit dem Lizenz-Server herstellen
                objStreamReader = new StreamReader(mitetorHttpWebRequest(strURLCmd));

                // gültiges Produkt ?
                strResult = objStreamReader.ReadLine();
                strResult = Strings.Mid(strResult, Strings.InStr(strResult, "::=", CompareMethod.Binary) + 3); // "::=" an dritter Pos ableiten

                if (Convert.ToInt32(strResult) == 0)
                {
                    strReturn[0] = strProduct;
                    strReturn[1] = "";
                    strReturn[2] = "";

                    return strReturn;
                }

                // Update vorhanden
                string strPath = objStreamReader.ReadLine();
                strPath = Strings.Mid(strPath, Strings.InStr(strPath, "::=", CompareMethod.Binary) + 3); // "::=" an dritter Pos ableiten

                string strNewVersion = objStreamReader.ReadLine();
                strNewVersion = Strings.Mid(strNewVersion, Strings.InStr(strNewVersion, "::=", CompareMethod.Binary) + 3); // "::=" an dritter Pos ableiten

                string strUpdFile = objStreamReader.ReadLine();
                strUpdFile = Strings.Mid(strUpdFile, Strings.InStr(strUpdFile, "::=", CompareMethod.Binary) + 3); // "::=" an dritter Pos ableiten

                // Rückgabe
                strReturn[0] = strPath;
                strReturn[1] = strNewVersion;
                strReturn[2] = strUpdFile;


                // Wartungsvertrag vorhanden?
                if (m_IsWartungsVertrag)
                {
                    strReturn[3] = "Ja";
                }
                else
                {
                    strReturn[3] = "Nein";
                }
            }
            catch (Exception ex)
            {
                strReturn[0] = strProduct;
                strReturn[1] = "Fehler: " + ex.Message + "\r\n" + ex.StackTrace + "\r\n" + ex.TargetSite;
                strReturn[2] = "";
                strReturn[3] = "Nein";
                objStreamReader.Close();
                return strReturn;
            }

            // raus in die Welt
            objStreamReader.Close();

            return strReturn;
        }

        public string OnlineHelp(string strProduct)
        {
            // prüft die Onlinehilfe-URL des aktuellen Produktes ab
            StreamReader objStreamReader = default;
            string strReturn = "";


            try
            {
                // Lizenz-Abfrage vorbereiten
                string strURLCmd = m_OnlineHelpURL + "?Product=" + strProduct;

                // StreamReader mit dem Lizenz-Server herstellen
                objStreamReader = new StreamReader(mitetorHttpWebRequest(strURLCmd));

                // gültiges Produkt ?
                strReturn = objStreamReader.ReadLine();
                strReturn = Strings.Mid(strReturn, Strings.InStr(strReturn, "::=", CompareMethod.Binary) + 3); // "::=" an dritter Pos ableiten

            }
            catch (Exception ex)
            {
                strReturn = "";
            }

            // raus in die Welt
            objStreamReader.Close();

            return strReturn;
        }
        public void RegisterLicense(string strSerNo, string strProduct)
        {
            // validiert eine neue Seriennummer
            if (GetStatusCode() == 0)
            {
                m_SerNo = strSerNo;
                m_ExpiresStr = m_ExpirationDate.ToShortDateString();
                SetRegKeyValue(strProduct, "SerNo", m_SerNo);
                SetRegKeyValue(strProduct, "Expires", m_ExpiresStr);
                SetRegKeyValue(strProduct, "Owner", m_Owner);
            }
            return;
        }
        private string mitetorAdvertise(string p_Product)
        {
            StreamReader objStreamReader = default;
            string strDestinationURL = "http://www.vendor.example";
            string strAdvURL;

            // iteriert über die AdvID-ID in der Registry

            try
            {
                string strAdvID = GetRegKeyValue(p_Product, "AdvID", "0");

                // Abfrage-URL bilden
                string strURLCmd = m_AdvertiseURL + "?AdvID=" + strAdvID;

                objStreamReader = new StreamReader(mitetorHttpWebRequest(strURLCmd));

                string strTemp = objStreamReader.ReadLine();
                strAdvURL = Strings.Mid(strTemp, Strings.InStr(strTemp, "::=", CompareMethod.Binary) + 3); // "::=" an dritter Pos ableiten

                strTemp = objStreamReader.ReadLine();
                string strAdvID_Result = Strings.Mid(strTemp, Strings.InStr(strTemp, "::=", CompareMethod.Binary) + 3); // "::=" an dritter Pos ableiten

                // AdvID-Wert in die Registrierung schreiben
                SetRegKeyValue(p_Product, "AdvID", strAdvID_Result);
            }
            catch (Exception ex)
            {
                // AdvID-Wert in die Registrierung schreiben
                SetRegKeyValue(p_Product, "AdvID", "0");
                objStreamReader.Close();

                return strDestinationURL;
            }

            objStreamReader.Close();

            if (strAdvURL.Length == 0)
            {
                return strDestinationURL;
            }
            return strAdvURL;
        }
        public bool AdvertiseNow(string p_ProductName)
        {
            bool functionReturnValue = false;
            // prüft anhand des übergebenen Produktnamens ob ja oder nein
            if (!m_IsAdvertised)
            {
                return functionReturnValue;
            }

            // Registry-Zugriff

            // liegt ein NextAdv-Wert in der Registry vor ?
            DateTime today = DateAndTime.Now;
            string strNextAdv = GetRegKeyValue(p_ProductName, "NextAdv");
            if (strNextAdv.Length == 0)
            {
                strNextAdv = today.ToShortDateString() + " 12:00:00";
                SetRegKeyValue(p_ProductName, "NextAdv", strNextAdv);
            }


            // wird es 12:00 Uhr ?
            DateTime NextAdv = Convert.ToDateTime(strNextAdv);
            if (DateTime.Compare(NextAdv.AddMinutes(1), today) < 0)
            {
                // den NextAdv-Wert um einen Tag erhöhen und in die Registry schreiben
                DateTime NextDate = today.AddDays(1);
                SetRegKeyValue(p_ProductName, "NextAdv", NextDate.ToShortDateString() + " 12:00:00");
                return true;
            }

            return functionReturnValue;
        }

        private void SetRegKeyValue(string parmKey, string parmName, string parmValue)
        {
            RegistryKey objRKey;

            // Reg.-Einstellungssubkey ab Hive "Current_User" öffnen
            string strSubKey = @"SOFTWARE\MITETOR GmbH\LicenseManager\" + parmKey;
            objRKey = Registry.CurrentUser.OpenSubKey(strSubKey, true);

            // ist das Subkey nicht angelegt, dann lege es an!
            if (objRKey == null)
            {
                objRKey = Registry.CurrentUser.OpenSubKey("SOFTWARE", true);
                objRKey.CreateSubKey(@"MITETOR GmbH\LicenseManager\" + parmKey);
                objRKey.Close();
            }

            // Registry-Schlüssel öffnen
            objRKey = Registry.CurrentUser.OpenSubKey(strSubKey, true);

            // neuen Wert übernehmen
            objRKey.SetValue(parmName, parmValue);

            // Close Registry
            objRKey.Close();
        }
        private string GetRegKeyValue(string parmKey, string parmName, string parmDefault = "")
        {
            // holt einen eventuell vorhandenen Wert aus der Registry

            // Reg.-Einstellungssubkey ab Hive "Current_User" öffnen
            string strSubKey = @"SOFTWARE\MITETOR GmbH\LicenseManager\" + parmKey;
            RegistryKey objRKey;
            objRKey = Registry.CurrentUser.OpenSubKey(strSubKey, true);

            // liegt der Pfad noch gar nicht in der Registry ?
            if (objRKey == null)
            {
                return parmDefault;
            }

            // sonst alten Wert übernehmen
            string strSettings = objRKey.GetValue(parmName, parmDefault).ToString();
            if (strSettings.Length == 0 | string.CompareOrdinal(strSettings, "False") == 0)
            {
                objRKey.Close();
                return parmDefault;
            }
            else
            {
                objRKey.Close();
                return strSettings;
            }
        }
        private void DebugMsg(string p_Msg, string p_Title)
        {
            if (string.CompareOrdinal(GetRegKeyValue("System", "DebugMode", "Nein"), "Ja") == 0)
            {
                Interaction.MsgBox(p_Msg, MsgBoxStyle.OkOnly, p_Title);
            }
        }
    } // Class MyLicenseDLL

    // Statuscodes der Lizenz, wie GetStatusCode sie liefert
    public enum statusCodeEnum
    {
        licExpired = 1,     // abgelaufen
        licNo_rejected = 2, // ungültig
        licNoInternet = 3,  // Fehler bei der Validierung
        licInvalid = 4      // noch Testversion
    }
}
