' Wraps the Windows ANSI profile functions so that a value can be read from or written to an INI
' file by section name, key name and file path.
Option Explicit On
Imports System.Runtime.InteropServices

Module PrivateProfileString
    Public Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias "WritePrivateProfileStringA" _
(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    Public Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileStringA" _
        (ByVal lpAppName As String, ByVal lpKeyName As String, _
        ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, _
        ByVal lpFileName As String) As Integer

    Function GetIni(ByVal ApName As String, ByVal KeyName As String, _
        ByVal Defaults As String, ByVal Filename As String) As String
        Dim lpReturnedString As String
        Dim StringLen As Integer

        ' A 255-character buffer limits how much of the value the API can return, and any longer
        ' value is cut short.
        lpReturnedString = Space(255)
        StringLen = Len(lpReturnedString)
        GetPrivateProfileString(ApName, KeyName, Defaults, lpReturnedString, StringLen, Filename)
        ' The API ends the copied text with a null character, so only the text before it is kept;
        ' for example, "abc" followed by a null gives InStr 4 and Left 3, which is "abc".
        GetIni = Left(lpReturnedString, InStr(lpReturnedString, Chr(0)) - 1)
    End Function

    ''' <summary>
    ''' The strings reach the file through the ANSI "A" entry point declared above.
    ''' </summary>
    Sub PutIni(ByVal ApName As String, ByVal KeyName As String, _
              ByVal Param As String, ByVal Filename As String)
        WritePrivateProfileString(ApName, KeyName, Param, Filename)
    End Sub
End Module
