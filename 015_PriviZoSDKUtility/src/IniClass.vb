Imports System.Windows.Forms

Public Class IniClass

    ''' <summary>
    ''' The A aliases bind the ANSI entry points. lpReturnedString is a buffer that the API writes
    ''' into, so the caller must pass a string already nSize characters long. The return value is
    ''' the number of characters copied.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Int32, ByVal lpFileName As String) As Int32
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Int32
    ''' <summary>
    ''' The section text comes back as key=value entries separated by null characters.
    ''' </summary>
    Private Declare Function GetPrivateProfileSection Lib "kernel32" Alias "GetPrivateProfileSectionA" (ByVal lpAppName As String, ByVal lpReturnedString As String, ByVal nSize As Int32, ByVal lpFileName As String) As Int32
    ''' <summary>
    ''' lpAllKeyName takes the whole replacement section in the same null-separated form.
    ''' </summary>
    Private Declare Function WritePrivateProfileSection Lib "kernel32" Alias "WritePrivateProfileSectionA" (ByVal lpApplicationName As String, ByVal lpAllKeyName As String, ByVal lpFileName As String) As Int32

End Class
