' Fetches a version-specific update notice from the vendor's server and counts the days since the
' executable was created. The file name is built from VersionNum with dots replaced by
' underscores, so 2.04 requests pf2_04.txt.
Option Strict On
Option Explicit On 

Imports System
Imports System.IO
Imports Microsoft.VisualBasic

Module mdlVersionCheck

    Public Const DaysBeforeVersionCheck As Integer = 21

    Public Function GetUpdateText() As String
        Dim WC As New System.Net.WebClient
        Dim xStream As Stream
        Dim Line As String = ""
        Dim xReader As StreamReader
        Dim RetVal As String = ""

        Try
            xStream = WC.OpenRead("http://www.examplevendor.example/pf" & Replace(VersionNum, ".", "_") & ".txt")
            xReader = New StreamReader(xStream)
        Catch ex As Exception
            MsgBox("http://www.examplevendor.example/pf" & Replace(VersionNum, ".", "_") & ".txt")
            Return ""
        End Try

        ' Each line gets a "> " prefix, and lines are joined with CRLF. An empty file returns "",
        ' the same as a failed download.
        Line = xReader.ReadLine
        While Not Line Is Nothing
            If RetVal <> "" Then RetVal = RetVal & ControlChars.CrLf
            RetVal = RetVal & "> " & Line
            Line = xReader.ReadLine
        End While
        xReader.Close()
        WC.Dispose()
        Return RetVal
    End Function

    ''' <summary>
    ''' Counts whole days, rounded, since the executable file's creation time. A creation time in
    ''' the future gives 0.
    ''' </summary>
    Public Function DaysSinceInstallation() As Integer
        Dim Info As New IO.FileInfo(Application.ExecutablePath)
        Dim TS As TimeSpan = Now.Subtract(Info.CreationTime)
        If TS.TotalDays < 0 Then Return 0
        Return CInt(TS.TotalDays)
    End Function

End Module
