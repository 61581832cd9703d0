' Lets the user pick a file, loads all of its lines into memory, then hands them out one at a time
' through ReadLine. Count gives the number of lines loaded, and Index the number already handed
' out. A cancelled dialog leaves an empty object whose ReadLine returns Nothing at once.
Imports Microsoft.Win32
Imports System.IO
Public Class Testdaten
    Private m_Filename As String
    Private m_Content() As String
    Private m_CurNdx As Integer
    Private m_UpperBound As Integer

    Public Sub New()
        ' Room for 1001 lines at first; it doubles whenever it is full.
        ReDim m_Content(1000)
        m_Filename = DialogFileOpen("", "", ".UGS", "UGS Dateien (*.ugs)|*.ugs|Alle Dateien (*.*)|*.*")
        m_CurNdx = 0
        m_UpperBound = 0
        If m_Filename.Length <= 0 Then Exit Sub
        Dim tr As TextReader = Nothing
        Try
            Dim Zeile As String

            tr = New StreamReader(m_Filename)
            Zeile = tr.ReadLine
            While Not IsNothing(Zeile)
                If m_UpperBound > m_Content.GetUpperBound(0) Then ReDim Preserve m_Content(2 * m_UpperBound)
                m_Content(m_UpperBound) = Zeile
                m_UpperBound += 1
                Zeile = tr.ReadLine
            End While
            tr.Close()
            tr = Nothing
        Catch ex As IO.IOException
            MsgBox(ex.ToString)
        Finally
            If Not IsNothing(tr) Then tr.Close()
        End Try

    End Sub

    Public Function ReadLine() As String
        If m_CurNdx < m_UpperBound Then
            ReadLine = m_Content(m_CurNdx)
            m_CurNdx += 1
        Else
            ReadLine = Nothing
        End If
    End Function
    
    Public Function Count() As Integer
        Return (m_UpperBound)
    End Function

    Public Function Index() As Integer
        Return (m_CurNdx)
    End Function

End Class
