Imports nd.SDT

Public Class InstallForm

    Private m_PXL_PxlPickup As String = "/private/var/root/Media/PXL/Dropoff/PxlPickup"
    Private m_PXL_AppPxl As String = "/private/var/root/Media/PXL/Dropoff/ndapp.pxl"

    Private m_ndInstallerPickup As String = "/private/var/root/Media/brareVan/installer/dropoff.plist"
    Private m_ndInstallerMessage As String = "/private/var/root/Media/brareVan/installer/message"


    Private m_AppPath As String = Application.ExecutablePath

    ''' <summary>
    ''' Shell notification so Explorer picks up a changed file association without a restart.
    ''' </summary>
    Private Declare Sub SHChangeNotify Lib "shell32.dll" (ByVal wEventId As Integer, ByVal uFlags As Integer, ByVal dwItem1 As Integer, ByVal dwItem2 As Integer)
    Private Const SHCNE_ASSOCCHANGED = &H8000000
    ''' <summary>
    ''' Flush flag: returns without waiting for the shell to handle the notification.
    ''' </summary>
    Private Const SHCNF_FLUSHNOWAIT = &H2000

    Private m_CancelInstall As Boolean = False

    Private ndMobile As nd.SDT.Command = Nothing

    ''' <summary>
    ''' Ends with a slash so file names can be appended directly.
    ''' </summary>
    Private m_ndDebPath As String = "/private/var/root/Media/brareVan/deb/"

    ''' <summary>
    ''' These three paths must stay inside m_ndDebPath; change them together.
    ''' </summary>
    Private m_ndDeb_AppDeb As String = "/private/var/root/Media/brareVan/deb/ndapp.deb"
    Private m_ndDeb_Install As String = "/private/var/root/Media/brareVan/deb/debpickup"
    Private m_ndDeb_InstallFail As String = "/private/var/root/Media/brareVan/deb/debpickup.f"

    Public Sub New()
        InitializeComponent()
        AddHandler Me.FormClosing, AddressOf InstallForm_FormClosing
        AddHandler Me.Load, AddressOf MainForm_Load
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
