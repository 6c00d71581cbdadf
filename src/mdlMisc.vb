' Builds the program's base folder path with backslashes and exactly one trailing separator.
Option Strict On
Option Explicit On 

Imports System

Module mdlMisc

    ''' <summary>
    ''' Returns the last numChars characters, or the whole string when it is shorter.
    ''' </summary>
    Public Function strRight(ByVal xString As String, ByVal numChars As Integer) As String
        Dim A As Integer
        A = numChars
        If A > xString.Length Then A = xString.Length
        Return xString.Substring(xString.Length - A, A)
    End Function

    Public Function AppPath() As String
        Dim xPath As String
        xPath = AppDomain.CurrentDomain.BaseDirectory
        xPath = Replace(xPath, "/", "\")
        If strRight(xPath, 1) <> "\" Then xPath = xPath & "\"
        Return xPath
    End Function

End Module
