' Installs a package file on a connected phone and registers the package file types with the
' Windows shell. Load opens the package, uploads it to a fixed phone path, then uploads a trigger
' file whose text names that path. Timer1 then polls the phone until a failure marker appears, the
' trigger vanishes (taken as success), the user cancels or time runs out. Every outcome ends in
' Finish, whose m_Done flag turns the button into Close and tells FormClosing whether phone files
' still need removing.
Imports nd.SDT

Public Class InstallForm

    ''' <summary>
    ''' Phone paths for .pxl packages; the failure marker the tick watches for is the pickup path
    ''' with ".f" appended.
    ''' </summary>
    Private m_PXL_PxlPickup As String = "/private/var/root/Media/PXL/Dropoff/PxlPickup"
    Private m_PXL_AppPxl As String = "/private/var/root/Media/PXL/Dropoff/ndapp.pxl"

    Private m_ndInstallerPickup As String = "/private/var/root/Media/brareVan/installer/dropoff.plist"
    Private m_ndInstallerMessage As String = "/private/var/root/Media/brareVan/installer/message"


    ''' <summary>
    ''' RegisterPxlFile writes this as icon source and open command, so opening a package starts
    ''' this program with the file path as its first argument.
    ''' </summary>
    Private m_AppPath As String = Application.ExecutablePath

    Private Declare Sub SHChangeNotify Lib "shell32.dll" (ByVal wEventId As Integer, ByVal uFlags As Integer, ByVal dwItem1 As Integer, ByVal dwItem2 As Integer)
    Private Const SHCNE_ASSOCCHANGED = &H8000000
    Private Const SHCNF_FLUSHNOWAIT = &H2000

    Private m_CancelInstall As Boolean = False

    ''' <summary>
    ''' Created in Load, disposed in FormClosing; stays Nothing when the package cannot be opened.
    ''' </summary>
    Private ndMobile As nd.SDT.Command = Nothing

    Private m_ndDebPath As String = "/private/var/root/Media/brareVan/deb/"

    Private m_ndDeb_AppDeb As String = "/private/var/root/Media/brareVan/deb/ndapp.deb"
    Private m_ndDeb_Install As String = "/private/var/root/Media/brareVan/deb/debpickup"
    Private m_ndDeb_InstallFail As String = "/private/var/root/Media/brareVan/deb/debpickup.f"

    Public Sub New()
        InitializeComponent()
        AddHandler Me.FormClosing, AddressOf InstallForm_FormClosing
        AddHandler Me.Load, AddressOf MainForm_Load
    End Sub

    ''' <summary>
    ''' When empty, Load takes the path from the first command-line argument; a value set before the
    ''' form loads wins.
    ''' </summary>
    Friend m_PkgFile As String = ""
    Private m_Package As PkgFile
    Private m_PhonePackage As String
    Private m_Trigger As String
    Private m_TriggerFail As String
    Private m_Frame As Integer = 0
    Private m_Ticks As Integer = 0
    Private m_Done As Boolean = False
    ''' <summary>How long Timer1 waits for the phone's answer: 60 seconds at its 100 ms interval.</summary>
    Private Const MAX_TICKS As Integer = 600

    ''' <summary>
    ''' Registers the package kinds (.pxl, .deb) so that they open with this program, then tells the
    ''' shell. Unless silent, the user is told too.
    ''' </summary>
    Public Sub RegisterPxlFile(ByVal silent As Boolean)
        ' Each enmSoftType name, lowercased, becomes an extension: a name Pxl gives ".pxl" mapped
        ' to the ProgID "PkgInstaller.pxl".
        For Each ext As String In [Enum].GetNames(GetType(enmSoftType)).Select(Function(name) name.ToLower())
            Dim progId As String = "PkgInstaller." & ext
            Registry.ClassesRoot.CreateSubKey("." & ext).SetValue("", progId)
            Using key As RegistryKey = Registry.ClassesRoot.CreateSubKey(progId)
                key.SetValue("", ext & " package")
                key.CreateSubKey("DefaultIcon").SetValue("", """" & m_AppPath & """,0")
                key.CreateSubKey("shell\open\command").SetValue("", """" & m_AppPath & """ ""%1""")
            End Using
        Next
        ' Asks the shell to reload associations so new icons and open commands show at once.
        SHChangeNotify(SHCNE_ASSOCCHANGED, SHCNF_FLUSHNOWAIT, 0, 0)
        If Not silent Then MessageBox.Show("The package files (.pxl, .deb) now open with this program.", Text)
    End Sub

    ''' <summary>
    ''' Removes the registration that RegisterPxlFile wrote, then tells the shell.
    ''' </summary>
    Public Sub ClearRegisterPxlFile()
        For Each ext As String In [Enum].GetNames(GetType(enmSoftType)).Select(Function(name) name.ToLower())
            Dim progId As String = "PkgInstaller." & ext
            Using key As RegistryKey = Registry.ClassesRoot.OpenSubKey("." & ext)
                ' The extension key goes only while it still points at this ProgID, so an
                ' extension another program has since claimed keeps its association; with no
                ' default value Equals is False.
                If key IsNot Nothing AndAlso progId.Equals(key.GetValue("")) Then Registry.ClassesRoot.DeleteSubKeyTree("." & ext)
            End Using
            If Registry.ClassesRoot.OpenSubKey(progId) IsNot Nothing Then Registry.ClassesRoot.DeleteSubKeyTree(progId)
        Next
        SHChangeNotify(SHCNE_ASSOCCHANGED, SHCNF_FLUSHNOWAIT, 0, 0)
    End Sub

    ''' <summary>
    ''' Reads the package named on the command line, sends it and the pickup trigger to the phone,
    ''' and starts following the phone's answer.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As EventArgs)
        If m_PkgFile = "" AndAlso My.Application.CommandLineArgs.Count > 0 Then m_PkgFile = My.Application.CommandLineArgs(0)
        Try
            m_Package = PkgFile.Open(m_PkgFile)
        Catch ex As Exception
            Finish("Cannot install.", ex.Message)
            Return
        End Try
        pic_icon.Image = m_Package.Icon
        lbl_Info.Text = m_Package.Name & " " & m_Package.Version
        ndMobile = New nd.SDT.Command()
        If Not ndMobile.IsConnected Then
            Finish("Cannot install.", "No phone is connected.")
            Return
        End If
        If m_Package.Kind = enmSoftType.Pxl Then
            m_PhonePackage = m_PXL_AppPxl
            m_Trigger = m_PXL_PxlPickup
            m_TriggerFail = m_PXL_PxlPickup & ".f"
        Else
            m_PhonePackage = m_ndDeb_AppDeb
            m_Trigger = m_ndDeb_Install
            m_TriggerFail = m_ndDeb_InstallFail
        End If
        ' A marker left by an earlier failed run is removed first, or the first tick would report
        ' failure at once.
        ndMobile.DeleteFile(m_TriggerFail)
        ' The package goes before the trigger because the trigger names it and the tick treats the
        ' trigger's disappearance as success.
        ndMobile.UploadFile(m_PkgFile, m_PhonePackage)
        ' Built locally in g_OutputPath from a resource format, {0} becoming the phone package
        ' path; Main deletes that folder on exit.
        Dim trigger As String = Path.Combine(g_OutputPath, "pickup")
        File.WriteAllText(trigger, String.Format(My.Resources.pxlpickup_install, m_PhonePackage))
        ndMobile.UploadFile(trigger, m_Trigger)
        lbl_Status.Text = "Installing..."
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Turns the ActiveSync images and follows the phone's answer: the failure marker, or the trigger
    ''' taken away. A cancel takes the trigger and the package back.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        ' Frames run 1 to 16 and wrap: from 0 the first is 1, and 16 Mod 16 + 1 = 1.
        m_Frame = m_Frame Mod 16 + 1
        pic_AtiveSync.Image = CType(My.Resources.ResourceManager.GetObject("ActiveSync_" & m_Frame), Image)
        m_Ticks += 1
        ' Cancel wins over everything; the failure marker is checked before the trigger's absence,
        ' so a failure that also removed the trigger still reports as failure; the timeout comes
        ' last, so an answer on tick 600 still counts.
        If m_CancelInstall Then
            ndMobile.DeleteFile(m_Trigger)
            ndMobile.DeleteFile(m_PhonePackage)
            Finish("Cancelled.", "The installation was cancelled.")
        ElseIf ndMobile.Exists(m_TriggerFail) Then
            ndMobile.DeleteFile(m_TriggerFail)
            Finish("Failed.", "The phone could not install " & m_Package.Name & ".")
        ElseIf Not ndMobile.Exists(m_Trigger) Then
            Finish("Installed.", m_Package.Name & " " & m_Package.Version & " is installed on the phone.")
        ElseIf m_Ticks >= MAX_TICKS Then
            ndMobile.DeleteFile(m_Trigger)
            Finish("Failed.", "The phone did not answer.")
        End If
    End Sub

    Private Sub Finish(ByVal status As String, ByVal info As String)
        Timer1.Stop()
        m_Done = True
        lbl_Status.Text = status
        lbl_Info.Text = info
        btnCancel.Text = "Close"
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Before Finish this only raises the flag; the next tick removes the phone files.
        If m_Done Then
            Close()
        Else
            m_CancelInstall = True
        End If
    End Sub

    ''' <summary>
    ''' Closing while the phone is still installing cancels: the trigger and the package go.
    ''' </summary>
    Private Sub InstallForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Timer1.Stop()
        If ndMobile Is Nothing Then Return
        ' m_Done is True after any Finish, load errors included, so cleanup runs only on closing
        ' mid-install; m_Trigger stays Nothing if Load stopped at the connection check.
        If Not m_Done AndAlso m_Trigger IsNot Nothing Then
            ndMobile.DeleteFile(m_Trigger)
            ndMobile.DeleteFile(m_PhonePackage)
        End If
        ndMobile.Dispose()
    End Sub

End Class

''' <summary>
''' 语言配置
''' </summary>
Public Module Language


#Region " 语言配置 "

    ''' <summary>
    ''' 语言配置
    ''' </summary>
    Private mcolLanguage As Collection = Nothing

#End Region

End Module
