' Helper routines for the rest of the program: per-user string settings under a fixed registry key
' below HKEY_CURRENT_USER\SOFTWARE, the machine-wide Run entry, file and folder dialogs, file
' checks, an HTTP download to disk, German-style number parsing, optional logging and a date
' comparer for ListView sorting. The registry helpers share one base path, and each opens and
' closes its key per call. LogMessage uses GetRegKeyValue to read its "Allgemein" settings
' ("UseLogFile" and "UGSHome") before it writes anything.
Imports Microsoft.Win32
Imports System.Collections.Generic
Imports System.Net
Imports System.IO


Module Common
    ''' <summary>
    ''' Stores parmValue as a string. If the subkey is missing, CreateSubKey builds the whole chain
    ''' below SOFTWARE, including any missing intermediate keys. The key is then reopened for
    ''' writing, so the value is always written through a handle to the final subkey.
    ''' </summary>
    Public Sub SetRegKeyValue(ByVal parmKey As String, ByVal parmName As String, ByVal parmValue As String)
        Dim regkey As RegistryKey
        Dim headerkey = "SOFTWARE\MITETOR GmbH\MITETOR-BC-Sync-Formula\" & parmKey

        regkey = Registry.CurrentUser.OpenSubKey(headerkey, True)
        If regkey Is Nothing Then
            regkey = Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
            regkey.CreateSubKey("MITETOR GmbH\MITETOR-BC-Sync-Formula\" & parmKey)
            regkey.Close()
        End If
        regkey = Registry.CurrentUser.OpenSubKey(headerkey, True)
        regkey.SetValue(parmName, parmValue)
        regkey.Close()
    End Sub

    ''' <summary>
    ''' Returns parmDefault when the subkey is missing, when the value is missing, when it is empty,
    ''' or when it is the literal text "False". For example, a stored "False" read with default
    ''' "Nein" gives "Nein".
    ''' </summary>
    Public Function GetRegKeyValue(ByVal parmKey As String, ByVal parmName As String, Optional ByVal parmDefault As String = "") As String
        Dim regkey As RegistryKey
        Dim headerkey = "SOFTWARE\MITETOR GmbH\MITETOR-BC-Sync-Formula\" & parmKey
        Dim value As String

        regkey = Registry.CurrentUser.OpenSubKey(headerkey, True)
        If regkey Is Nothing Then
            value = parmDefault
        Else
            value = regkey.GetValue(parmName, parmDefault).ToString
            If value.Length = 0 Or value.ToString = "False" Then value = parmDefault
            regkey.Close()
        End If
        Return value
    End Function

    ''' <summary>
    ''' Removes a subkey directly below the base key. Passing True for throwOnMissingSubKey makes an
    ''' absent subkey raise an exception instead of being ignored. DeleteSubKey also refuses a
    ''' subkey that still has child keys.
    ''' </summary>
    Public Sub DeleteRegKey(ByVal parmKey As String)
        Dim regkey As RegistryKey
        Dim headerkey = "SOFTWARE\MITETOR GmbH\MITETOR-BC-Sync-Formula"

        regkey = Registry.CurrentUser.OpenSubKey(headerkey, True)
        regkey.DeleteSubKey(parmKey, True)
        regkey.Close()
    End Sub

    ''' <summary>
    ''' Does nothing when the subkey or the value is absent. A value that holds an empty string also
    ''' counts as absent and is left in place.
    ''' </summary>
    Public Sub DeleteRegKeyValue(ByVal parmKey As String, ByVal parmName As String)
        Dim regkey As RegistryKey
        Dim headerkey = "SOFTWARE\MITETOR GmbH\MITETOR-BC-Sync-Formula\" & parmKey
        Dim value As String

        regkey = Registry.CurrentUser.OpenSubKey(headerkey, True)
        If Not IsNothing(regkey) Then
            value = regkey.GetValue(parmName, "").ToString
            If value.Length > 0 Then regkey.DeleteValue(parmName)
            regkey.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes to the HKLM Run key, so the call normally needs elevated rights. Any exception, such
    ''' as access denied, is turned into a False result. Disabling writes an empty string instead of
    ''' deleting the value.
    ''' </summary>
    Public Function LoadOnStartup(ByVal p_TrueOrFalse As Boolean) As Boolean
        Dim RetVal As Boolean = True
        Dim key As String
        Try
            key = "HKEY_LOCAL_MACHINE\Software\Microsoft\Windows\CurrentVersion\Run"
            If p_TrueOrFalse Then
                My.Computer.Registry.SetValue(key, My.Application.Info.AssemblyName, _
                             (My.Application.Info.DirectoryPath & "\" & _
                             My.Application.Info.AssemblyName & ".exe"))
            Else
                My.Computer.Registry.SetValue(key, My.Application.Info.AssemblyName, "")
            End If
        Catch ex As Exception
            RetVal = False
        End Try
        Return RetVal
    End Function

    ''' <summary>
    ''' Returns an empty string only when the dialog result is Cancel; otherwise it returns the
    ''' chosen full path.
    ''' </summary>
    Public Function DialogFileSaveAs(Optional ByVal defaultPath As String = "", Optional ByVal defaultFilename As String = "", Optional ByVal defaultExt As String = ".UGS", _
                                     Optional ByVal defaultFilter As String = "UGS Dateien (*.ugs)|*.ugs|Alle Dateien (*.*)|*.*", _
                                     Optional ByVal defaultAskToOverride As Boolean = True) As String
        Dim dialog As New SaveFileDialog
        Dim reply As DialogResult = DialogResult.Cancel

        dialog.InitialDirectory = defaultPath
        dialog.DefaultExt = defaultExt
        dialog.FileName = defaultFilename
        dialog.Filter = defaultFilter
        dialog.OverwritePrompt = defaultAskToOverride
        reply = dialog.ShowDialog
        If reply = DialogResult.Cancel Then Return ""
        Return dialog.FileName
    End Function

    Public Function DialogFileOpen(Optional ByVal defaultPath As String = "", Optional ByVal defaultFilename As String = "", Optional ByVal defaultExt As String = ".UGS", _
                                   Optional ByVal defaultFilter As String = "UGS Dateien (*.ugs)|*.ugs|Alle Dateien (*.*)|*.*") As String
        Dim dialog As New OpenFileDialog
        Dim reply As DialogResult = DialogResult.Cancel

        dialog.InitialDirectory = defaultPath
        dialog.DefaultExt = defaultExt
        dialog.FileName = defaultFilename
        dialog.Filter = defaultFilter
        reply = dialog.ShowDialog
        If reply = DialogResult.Cancel Then Return ""
        Return dialog.FileName
    End Function

    ''' <summary>
    ''' Unlike the file dialogs, a cancel here returns the path passed in, not an empty string.
    ''' </summary>
    Public Function GetDirectory(Optional ByVal defaultPath As String = "") As String
        Dim dialog As New FolderBrowserDialog
        Dim reply As DialogResult = DialogResult.Cancel

        dialog.SelectedPath = defaultPath
        reply = dialog.ShowDialog
        If reply = DialogResult.Cancel Then Return defaultPath
        Return dialog.SelectedPath
    End Function

    ''' <summary>
    ''' Counts carriage-return bytes (13) in 16 KB chunks. A last line without CR is not counted,
    ''' and a file with LF-only line ends counts 0.
    ''' </summary>
    Public Function FileLineCount(ByVal Filename As String) As Integer
        Dim nLines As Integer = 0

        Using stream As New FileStream(Filename, FileMode.Open, FileAccess.Read)
            Const nBytesPerChunk As Integer = 16 * 1024
            Dim bytes(nBytesPerChunk) As Byte
            Dim nBytesRead As Integer
            Do
                nBytesRead = stream.Read(bytes, 0, nBytesPerChunk)
                Dim ichIndex As Integer = -1
                Do
                    ' The search window starts just past the previous hit and ends at the last
                    ' byte read in this chunk. For example, with nBytesRead=10 and a hit at 3, the
                    ' next search covers indices 4..9. At end of file nBytesRead is 0, so the
                    ' count is 0 and IndexOf returns -1.
                    ichIndex = Array.IndexOf(bytes, CByte(13), ichIndex + 1, nBytesRead - ichIndex - 1)
                    If ichIndex >= 0 Then nLines += 1
                Loop Until ichIndex < 0

            Loop Until nBytesRead = 0
            ' close the stream
            stream.Close()
        End Using
        Return nLines
    End Function

    Public Function FolderExists(ByVal FolderPath As String) As Boolean
        Dim dirInfo As New DirectoryInfo(FolderPath)

        Return dirInfo.Exists
    End Function
    ''' <summary>
    ''' Returns True only if the file exists and its LastWriteTime is strictly later than
    ''' LastAccessDate. The default, a time-only literal, lies before any real write time, so with
    ''' it every existing file qualifies.
    ''' </summary>
    Public Function FileExists(ByVal FileFullPath As String, Optional ByVal LastAccessDate As System.DateTime = #12:00:00 AM#) As Boolean
        Dim flInfo As New FileInfo(FileFullPath)

        If IsNothing(LastAccessDate) Then
            Return flInfo.Exists
        Else
            If flInfo.Exists Then
                If flInfo.LastWriteTime > LastAccessDate Then Return True Else Return False
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Sends an HTTP/1.0 request and names the local file after the last "/" segment of the final
    ''' response URI, which can differ from strURL after a redirect. For example,
    ''' ".../files/data.zip" becomes strFolder\data.zip. An existing file of that name is
    ''' overwritten, and the full local path is returned.
    ''' </summary>
    Public Function DownloadFile(ByVal strURL As String, ByVal strFolder As String, Optional ByRef mitetorStatusBar As System.Windows.Forms.ProgressBar = Nothing) As String
        Dim hwRq As System.Net.HttpWebRequest
        Dim hwRes As System.Net.HttpWebResponse
        Dim strTempFile, strResponse As String
        Dim strFileParts() As String
        Dim myBRd As BinaryReader
        Dim x As Integer
        Const BufLength As Integer = 32768
        Dim myBytes(BufLength) As Byte 'The buffer
        Dim ByteRead As Integer
        Dim myBwrt As BinaryWriter
        Dim oStream As FileStream

        If Not IsNothing(mitetorStatusBar) Then
            mitetorStatusBar.Visible = True
            mitetorStatusBar.Value = 0
        End If

        ' Open the URL For Read
        hwRq = System.Net.WebRequest.Create(strURL)
        hwRq.ProtocolVersion = HttpVersion.Version10
        hwRes = hwRq.GetResponse()
        strResponse = hwRes.ResponseUri.ToString

        ' Get File Name
        strFileParts = strResponse.Split("/")
        strTempFile = strFolder & "\" & strFileParts(strFileParts.GetUpperBound(0))


        'Create a file stream
        oStream = New FileStream(strTempFile, FileMode.Create)
        myBRd = New BinaryReader(hwRes.GetResponseStream())
        myBwrt = New BinaryWriter(oStream)


        x = 1
        Try
            ' Read the data In 32k blocks
Read_Input:
            ByteRead = myBRd.Read(myBytes, 0, BufLength)
            myBwrt.Write(myBytes, 0, ByteRead)
            x = x + 1

            If Not IsNothing(mitetorStatusBar) Then
                ' x counts blocks starting at 2. Once it exceeds the bar's Maximum, the bar is
                ' held at 75 instead of growing further.
                If x > mitetorStatusBar.Maximum Then
                    mitetorStatusBar.Value = 75
                Else
                    mitetorStatusBar.Value = x
                End If
                mitetorStatusBar.Update()
            End If

            ' The GoTo loop ends only when a read returns 0 bytes. The final zero-length Write
            ' before that check adds nothing to the file.
            If ByteRead <> 0 Then GoTo Read_Input
        Finally
            ' A failed read closes the file, the reader and with it the response all the same.
            myBwrt.Close()
            myBRd.Close()
            oStream.Close()
        End Try
        If Not IsNothing(mitetorStatusBar) Then mitetorStatusBar.Visible = False

        Return strTempFile

    End Function

    ''' <summary>
    ''' Parses with de-DE conventions: comma as the decimal mark, dot as the thousands separator,
    ''' with signs, blanks and currency symbols allowed. For example, "1.234,5" gives 1234.5. On
    ''' failure TryParse leaves RetVal at 0, so unparsable input returns 0.
    ''' </summary>
    Public Function StringToDouble(ByVal p_String As String) As Double
        Dim parseStyle As System.Globalization.NumberStyles = _
            System.Globalization.NumberStyles.AllowLeadingWhite Or _
            System.Globalization.NumberStyles.AllowTrailingWhite Or _
            System.Globalization.NumberStyles.AllowLeadingSign Or _
            System.Globalization.NumberStyles.AllowTrailingSign Or _
            System.Globalization.NumberStyles.AllowDecimalPoint Or _
            System.Globalization.NumberStyles.AllowThousands Or _
            System.Globalization.NumberStyles.AllowCurrencySymbol
        Dim provider As System.IFormatProvider = System.Globalization.CultureInfo.CreateSpecificCulture("de-DE")
        Dim RetVal As Double

        Double.TryParse(p_String, parseStyle, provider, RetVal)
        Return RetVal
    End Function

    ''' <summary>
    ''' Logs only when the "UseLogFile" setting exists and is not "Nein". The default log file lives
    ''' in the "UGSHome" folder. Each line is prefixed with the current time in the current culture,
    ''' and write errors are swallowed.
    ''' </summary>
    Public Sub LogMessage(ByVal Message As String, Optional ByVal LogFileName As String = "")
        Dim sw As StreamWriter

        If GetRegKeyValue("Allgemein", "UseLogFile", "Nein") = "Nein" Then Exit Sub
        If LogFileName.Length = 0 Then LogFileName = GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS") & "\" & "MITETOR-BC-Sync-Formula.log"
        Try
            sw = File.AppendText(LogFileName)
            sw.WriteLine(Now & ": " & Message)
            sw.Close()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Orders ListViewItems by their first-column text parsed as a date. Every order other than
    ''' Ascending, including None, sorts descending. Text that is not a date makes DateTime.Parse
    ''' throw.
    ''' </summary>
    Public Class SortByDate : Implements IComparer

        Private m_Sort As SortOrder = SortOrder.None

        Public Sub New(ByVal Sort As SortOrder)
            m_Sort = Sort
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim ListItemA As ListViewItem = x
            Dim ListItemB As ListViewItem = y
            Dim DateA As DateTime
            Dim DateB As DateTime

            DateA = DateTime.Parse(ListItemA.Text)
            DateB = DateTime.Parse(ListItemB.Text)

            If m_Sort = SortOrder.Ascending Then
                Return DateA.CompareTo(DateB)
            Else
                Return -DateA.CompareTo(DateB)
            End If
        End Function

    End Class

End Module
