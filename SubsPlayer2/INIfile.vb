' Reads and writes single INI values through the Windows profile-string API, always against the
' file path fixed at construction.
Imports System.Runtime.InteropServices
Imports System.Text

Public Class IniFile
    Private ReadOnly iniPath As String

    ''' <summary>
    ''' CharSet.Unicode binds to the wide-character API variants, so strings cross as UTF-16.
    ''' </summary>
    <DllImport("kernel32", CharSet:=CharSet.Unicode)>
    Private Shared Function GetPrivateProfileString(
        section As String, key As String, defaultValue As String,
        retVal As StringBuilder,
    size As Integer, filePath As String) As Integer
    End Function

    <DllImport("kernel32", CharSet:=CharSet.Unicode)>
    Private Shared Function WritePrivateProfileString(
        section As String, key As String, value As String, filePath As String) As Boolean
    End Function

    Public Sub New(path As String)
        iniPath = path
    End Sub

    Public Function ReadValue(section As String, key As String, Optional defaultValue As String = "") As String
        Dim retVal As New StringBuilder(1024)
        ' A missing section or key yields defaultValue; longer values are truncated to 1023
        ' characters, since the 1024-character buffer includes the terminator.
        GetPrivateProfileString(section, key, defaultValue, retVal, retVal.Capacity, iniPath)
        Return retVal.ToString()
    End Function

    Public Sub WriteValue(section As String, key As String, value As String)
        WritePrivateProfileString(section, key, value, iniPath)
    End Sub
End Class
