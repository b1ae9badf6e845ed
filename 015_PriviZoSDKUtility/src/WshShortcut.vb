Imports System
Imports System.Windows.Forms
Imports Microsoft.Win32

Partial Public Class WshShortcut
    Implements IDisposable
#Region "Vars & Prop"
    Private gComIWshShortcut As Object
    Private gComIWshShell3 As Object
    ''' <summary>
    ''' One converter is shared by all instances.
    ''' </summary>
    Private Shared KeysConverter As New KeysConverter()
#End Region

#Region "Constructor"

    Public Sub New()
        ' Late-bound COM object created for each instance. Its members are resolved at run time,
        ' so a mistyped member name fails only when it is called.
        Me.gComIWshShell3 = CreateObject("WScript.Shell")
    End Sub

#End Region

    Public Sub SetDefaultIcon()
        ' Whatever DefaultIcon returns is passed straight to IconLocation.
        Me.IconLocation = Me.DefaultIcon()
    End Sub

    Public Function SpecialFolder(ByVal folder As System.Environment.SpecialFolder) As String
        ' A thin wrapper that returns the path for the given folder enum.
        Return System.Environment.GetFolderPath(folder)
    End Function

End Class
