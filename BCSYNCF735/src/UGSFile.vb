' Represents one UGS file, kept by default in the folder from the "UGSHome" setting. The
' constructor fills m_KDNr and m_AuftragsNr from the underscore-separated parts of the file name.
' Create writes a new file that starts with a fixed-width "V" header line. Save keeps the existing
' first line and rewrites the rest as "A" lines built from the checked rows of a ListView.
Imports Microsoft.Win32
Imports System.Linq
Imports System.IO
Public Class UGSFile
    Private m_UGSHome As String
    Private m_Filename As String
    Private m_KDNr As String
    Private m_AuftragsNr As String
    Private m_VorlaufsatzDatum As String
    Private m_FileTimeStamp As String

    Public Sub New(Optional ByVal p_Filename As String = "")
        Dim UGS_BaseFilename As String()

        m_UGSHome = GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS")
        ' A bare file name is placed in the UGSHome folder. The name is then split on "_":
        ' "123_456_X.ugs" gives m_KDNr "123" and m_AuftragsNr "456", "123_X.ugs" gives only m_KDNr
        ' "123", and a name without "_" leaves both empty.
        If p_Filename.Length <> 0 Then
            m_Filename = p_Filename
            Dim fname As String = Path.GetFileName(m_Filename)
            If fname = m_Filename Then
                m_Filename = m_UGSHome & "\" & m_Filename
            End If
            UGS_BaseFilename = Path.GetFileName(m_Filename).Split("_")
            Select Case UGS_BaseFilename.GetUpperBound(0)
                Case 0
                    m_KDNr = ""
                    m_AuftragsNr = ""
                Case 1
                    m_KDNr = UGS_BaseFilename(0)
                    m_AuftragsNr = ""
                Case Else
                    m_KDNr = UGS_BaseFilename(0)
                    m_AuftragsNr = UGS_BaseFilename(1)
            End Select
        Else
            m_KDNr = ""
            m_AuftragsNr = ""
        End If
    End Sub

    Public Function GetPathAndFilename() As String
        Return m_Filename.ToUpper()
    End Function

    Public Function GetFilename() As String
        Return Path.GetFileName(m_Filename)
    End Function

    ''' <summary>
    ''' The timestamps are set on this instance, not on tmp, and the header comes from this
    ''' instance's CreateUGS_V_Satz. The name pattern is p_KDNr_[p_AuftragsNr_]yyyyMMddHHmmss.ugs,
    ''' and the header date is yyMMdd. Cancelling the dialog or a write error returns Nothing.
    ''' </summary>
    Public Function Create(ByVal p_KDNr As String, Optional ByVal p_AuftragsNr As String = "", Optional ByVal p_AskUser As Boolean = True) As UGSFile
        Dim tmp As UGSFile = Nothing
        Dim sw As StreamWriter

        m_FileTimeStamp = Now.Year().ToString & Format(Now.Month, "0#") & Format(Now.Day, "0#") & _
                          Format(Now.Hour, "0#") & Format(Now.Minute, "0#") & Format(Now.Second, "0#")
        m_VorlaufsatzDatum = Mid(Now.Year.ToString, 3, 2) & Format(Now.Month, "0#") & Format(Now.Day, "0#")
        If p_AuftragsNr.Length = 0 Then
            tmp = New UGSFile(p_KDNr & "_" & m_FileTimeStamp & ".ugs")
        Else
            tmp = New UGSFile(p_KDNr & "_" & p_AuftragsNr & "_" & m_FileTimeStamp & ".ugs")
        End If
        tmp.m_KDNr = p_KDNr
        tmp.m_AuftragsNr = p_AuftragsNr

        If p_AskUser Then tmp.m_Filename = DialogFileSaveAs(m_UGSHome, tmp.m_Filename, ".UGS", "UGS Dateien (*.ugs)|*.ugs|Alle Dateien (*.*)|*.*", True)
        ' The dialog's result replaces the whole path, and a cancel there returns an empty string,
        ' which ends Create here.
        If tmp.m_Filename.Length = 0 Then Return Nothing
        Try
            sw = New StreamWriter(tmp.m_Filename)
            sw.Write(CreateUGS_V_Satz(p_KDNr, p_AuftragsNr))
            sw.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fehler")
            Return Nothing
        End Try
        Return tmp
    End Function

    ''' <summary>
    ''' Appends the text as given and adds no line break, so callers must supply one, as
    ''' CreateUGS_A_Satz does.
    ''' </summary>
    Public Sub Append(ByVal p_UGSLine As String)
        My.Computer.FileSystem.WriteAllText(m_Filename, p_UGSLine, True)
    End Sub

    ''' <summary>
    ''' Uses SubItems(0) as the article, SubItems(1) as the quantity and SubItems(2) as the GH text.
    ''' The output goes to a .TMP file first; the original is then deleted and the temp file renamed
    ''' back to .UGS.
    ''' </summary>
    Public Sub Save(ByVal p_ListView As ListView)
        Dim Version As String
        Dim UGSZeile As String
        Dim sr As StreamReader
        Dim sw As StreamWriter
        Dim TMPFile As String
        Dim lvi As Integer

        sr = New StreamReader(m_Filename)
        Version = sr.ReadLine & vbNewLine
        sr.Close()
        ' The path is uppercased before ".UGS" is swapped for ".TMP", so the file renamed back
        ' ends up with an uppercase path and name.
        TMPFile = Replace(m_Filename.ToUpper, ".UGS", ".TMP")
        sw = New StreamWriter(TMPFile)
        sw.Write(Version)
        Try
            For lvi = 0 To p_ListView.Items.Count - 1
                ' Only checked rows are formatted. A quantity that is not numeric in the current
                ' culture throws, and the writer is closed all the same.
                If p_ListView.Items(lvi).Checked Then
                    UGSZeile = CreateUGS_A_Satz(p_ListView.Items(lvi).SubItems(2).Text, _
                                                p_ListView.Items(lvi).SubItems(0).Text, _
                                                Convert.ToDouble(p_ListView.Items(lvi).SubItems(1).Text))
                    sw.Write(UGSZeile)
                End If
            Next
        Finally
            sw.Close()
        End Try
        File.Delete(m_Filename)
        File.Move(TMPFile, Replace(TMPFile, ".TMP", ".UGS"))
    End Sub

    ''' <summary>
    ''' Builds a fixed-width line: "A ", GH padded to 3, a space, the article padded to 17, an
    ''' 8-digit quantity and 10 blanks. A GH longer than 3 or an article longer than 17 gives New
    ''' String a negative count, which throws.
    ''' </summary>
    Public Function CreateUGS_A_Satz(ByVal p_GH As String, _
                                     ByVal p_ArtikelNr As String, _
                                     ByVal p_Menge As Double) As String
        Dim Menge As String
        Dim GH As String
        Dim ArtikelNr As String

        'Datensatz aufbereiten
        GH = p_GH
        GH &= New String(" ", 3 - GH.Length)
        If GH = "?? " Then GH = "   "

        'Artikelnummer kann nur aus einer max. gültigen matchcode nummer bestehen
        ArtikelNr = p_ArtikelNr
        If InStr(ArtikelNr, "--> ") = 1 Then ArtikelNr = Mid(ArtikelNr, 5, ArtikelNr.Length)
        ArtikelNr &= New String(" ", 17 - ArtikelNr.Length)

        ' The quantity is stored in thousandths and zero-padded to 8 digits. For example, 2.5
        ' becomes 2500 and is written as "00002500".
        Menge = Format(p_Menge * 1000, "0000000#")
        Return "A " & GH & " " & ArtikelNr & Menge & "          " & vbNewLine
    End Function

    ''' <summary>
    ''' The header is "V ", then the yyMMdd date set by Create, then p_KDNr and p_AuftragsNr, padded
    ''' with blanks to 103 characters. It relies on m_VorlaufsatzDatum having been set first, and
    ''' text longer than 103 characters throws.
    ''' </summary>
    Public Function CreateUGS_V_Satz(ByVal p_KDNr As String, ByVal p_AuftragsNr As String) As String
        Dim VorlaufsatzText As String

        VorlaufsatzText = "V " & m_VorlaufsatzDatum & p_KDNr & p_AuftragsNr
        VorlaufsatzText &= New String(" ", 103 - VorlaufsatzText.Length) & vbNewLine
        Return VorlaufsatzText
    End Function

End Class
