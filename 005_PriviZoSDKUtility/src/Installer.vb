' Defines an argument object that carries text to display and an install-completed flag, and an
' installer class that keeps disk paths for several installation methods. The installer's private
' fields are grouped by method: PXL files, helper files shared by the Pxl, iPhone and Ipa methods,
' Ipa package files, and Deb package files. Of all these paths, only the Deb reboot path is
' exposed, and it is read-only.
Imports System.IO.Path
Imports System.IO.File
Imports System.IO.Directory

Imports System.Type

Imports System.ComponentModel

Imports PriviZo.SDK.Utility.ShellUtility
Imports PriviZo.SDK.Utility.Converter
Imports PriviZo.SDK.Utility.ConfigUtility
Imports PriviZo.SDK.Utility.IOUtility
Imports PriviZo.SDK.Utility.LogUtility
Imports PriviZo.SDK.MobilePhone.iPhone
Imports PriviZo.SDK.ndForms


#Region "  InstallEventArgs  "
''' <summary>
''' 安装事件参数
''' </summary>
Public Class InstallEventArgs

#Region "  Property  "
    '显示的文字
    Private m_ShowText As String = ""
    ''' <summary>
    ''' The text is fixed by the constructor and has no setter, so it cannot change after the object
    ''' is built.
    ''' </summary>
    Public ReadOnly Property ShowText() As String
        Get
            Return m_ShowText
        End Get
    End Property

    '安装是否完成
    Private m_IsInstallCompleted As Boolean = False
    ''' <summary>
    ''' Callers can set this flag but cannot read it back. Only code inside this class can read the
    ''' stored value.
    ''' </summary>
    Public WriteOnly Property IsInstallCompleted() As Boolean
        Set(value As Boolean)
            m_IsInstallCompleted = value
        End Set
    End Property
#End Region


#Region "  New  "
    Public Sub New(ByVal text As String)
        m_ShowText = text
    End Sub

#End Region
End Class
#End Region


Public Class ndInstaller

    Public Enum enmAppType
        PandaReader
        PandaFirewall
        TQKey
    End Enum

#Region "  Disk: (PXL 方式的一些目录或文件)  "

    Private m_PXL_PxlPickup As String
    Private m_PXL_AppPxl As String

#End Region


#Region "  Disk: ndInstaller文件 (Pxl, iPhone 和 Ipa 方式都有用到这些文件)  "
    Private m_ndInstallerPath As String
    Private m_ndInstallerPickup As String
    Private m_ndInstallerSetup As String
    Private m_ndInstallerZip As String
    Private m_ndInstallerMessage As String
#End Region


#Region "  Disk: Ipa 方式的一些目录或文件  "
    Private m_ndIpaPath As String
    Private m_ndIpa_AppIpa As String
    Private m_ndIpa_Install As String
    Private m_ndIpa_InstallFail As String
#End Region


#Region "  Disk: Deb 方式的一些目录或文件  "
    Private m_ndDebPath As String
    Private m_ndDeb_AppDeb As String
    Private m_ndDeb_Install As String
    Private m_ndDeb_InstallFail As String
    Private m_ndDeb_Reboot As String

    ''' <summary>
    ''' This is the only path field exposed outside the class. Callers can read it but cannot change
    ''' it.
    ''' </summary>
    Public ReadOnly Property NdDeb_Reboot() As String
        Get
            Return m_ndDeb_Reboot
        End Get
    End Property
#End Region


    Private m_frmWaitFromOut As Boolean


End Class
