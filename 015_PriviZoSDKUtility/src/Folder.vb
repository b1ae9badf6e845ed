' Resolves the suite's folder and file paths once and exposes them as read-only fields. The
' module's Sub New runs before any member is first used, so every field is set by then. It only
' builds path strings and creates nothing on disk; CheckFolder makes a folder when one is needed.
Imports PriviZo.SDK.ExtensionMethods
Imports PriviZo.SDK.Utility.WinAPI._IO
Imports PriviZo.SDK.Utility.WinAPI

Public Module Folder

#Region "Folders and Files"
    ''' <summary>
    ''' Order matters here: AppFolder, MobileFolder, DataFolder and TempFolder are set before the
    ''' paths built from them. A ReadOnly field that is not yet set is still Nothing, and
    ''' Path.Combine throws on Nothing.
    ''' </summary>
    Sub New()
        AppFolder = Application.StartupPath
        ' Folder paths end in a backslash so they read as directories; for example, C:\ProgramData
        ' gives C:\ProgramData\PriviZo\.
        InternetFolder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), CodeName & "\")
        MobileFolder = IO.Path.Combine(AppFolder, "Mobiles\")
        DownloadPkg = IO.Path.Combine(Folder.MobileFolder, "downloads.pkg")
        DataFolder = IO.Path.Combine(AppFolder, "Data\")
        BackupFolder = IO.Path.Combine(Folder.MobileFolder, "Backup\")
        ScreenSnapFolder = IO.Path.Combine(Folder.MobileFolder, "Snap\")
        iPhoneIconsFolder = IO.Path.Combine(Folder.MobileFolder, "System\")
        PcSuiteFolder = IO.Path.Combine(AppFolder, "PcSuite\")
        TempFolder = IO.Path.Combine(IO.Path.GetTempPath(), CodeName & "\")

        UpdaterApp = IO.Path.Combine(Folder.AppFolder, "Updater.exe")
        NewUpdaterApp = IO.Path.Combine(Folder.AppFolder, "NewUpdater.zip")

        NetworkErrorHtml = IO.Path.Combine(Folder.DataFolder, "no-internet.html")
        ' A Settings.ini already in the temp folder wins over the one beside the executable. The
        ' check runs once, so a file placed there later is not picked up.
        IF IsFileExist(IO.Path.Combine(Folder.TempFolder, ApplicationFile)) Then ConfigIniFile = IO.Path.Combine(Folder.TempFolder, ApplicationFile) Else ConfigIniFile = IO.Path.Combine(Folder.AppFolder, ApplicationFile)

        DllsFolder = IO.Path.Combine(Folder.AppFolder, "dll\")
    End Sub
    Public ReadOnly AppFolder As String ' Application Folder
    Public ReadOnly MobileFolder As String
    Public ReadOnly DownloadPkg As String '-> downloads.pkg
    Public ReadOnly DataFolder As String

    Public ReadOnly BackupFolder As String
    Public ReadOnly ScreenSnapFolder As String
    Public ReadOnly iPhoneIconsFolder As String

    Public ReadOnly PcSuiteFolder As String
    Public ReadOnly TempFolder As String

    Public ReadOnly UpdaterApp As String
    Public ReadOnly NewUpdaterApp As String
    Public ReadOnly DllsFolder As String

    Public ReadOnly NetworkErrorHtml As String
    Public ReadOnly ConfigIniFile As String
    Public ReadOnly InternetFolder As String

    ''' <summary>The suite's code name: its folder under the machine's application data and temp folders.</summary>
    Public Const CodeName As String = "PriviZo"
    ''' <summary>The name of the suite's settings file.</summary>
    Public Const ApplicationFile As String = "Settings.ini"

    ''' <summary>
    ''' File.Exists returns False instead of throwing for an empty, null or malformed path and for
    ''' one it can't access.
    ''' </summary>
    Public Function IsFileExist(ByVal file As String) As Boolean
        Return IO.File.Exists(file)
    End Function

    ''' <summary>
    ''' Makes the folder and those above it where they are missing; False when it can't be made.
    ''' </summary>
    Public Function CheckFolder(ByVal path As String) As Boolean
        Try
            ' CreateDirectory does nothing when the folder already exists, so an existing folder
            ' still yields True.
            IO.Directory.CreateDirectory(path)
            Return IO.Directory.Exists(path)
        Catch
            Return False
        End Try
    End Function

#End Region


End Module
