''' <summary>
''' Picks the mode from the first command-line argument, trimmed and lowercased: none registers
''' silently, /register registers with a message, /clear unregisters, /view shows package details,
''' anything else is installed as a package path. The installer's working folder is deleted on exit.
''' </summary>
Module PublicModule

    Public g_OutputPath As String

    <STAThread()> _
    Public Sub Main()
        Dim frmInstall As New InstallForm()
        If My.Application.CommandLineArgs.Count = 0 Then
            frmInstall.RegisterPxlFile(True)
        ElseIf My.Application.CommandLineArgs(0).Trim().ToLower() = "/register" Then
            frmInstall.RegisterPxlFile(False)
        ElseIf My.Application.CommandLineArgs(0).Trim().ToLower() = "/clear" Then
            frmInstall.ClearRegisterPxlFile()
        ElseIf My.Application.CommandLineArgs(0).Trim().ToLower() = "/view" Then
            Application.Run(New PkgInfoForm())
        Else
            Application.Run(frmInstall)
        End If
        If My.Computer.FileSystem.DirectoryExists(g_OutputPath) Then
            My.Computer.FileSystem.DeleteDirectory(g_OutputPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
    End Sub

End Module
