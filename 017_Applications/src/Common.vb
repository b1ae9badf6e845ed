Imports System.Xml.XPath
Imports ipl = iPhone.PhoneLibrary
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' Construct a new update views of Repository.
''' </summary>
Friend Enum NewDownloadView
    ''' <summary>
    ''' Fixed at 10 and 20, so a zero value matches neither view.
    ''' </summary>
    Download = 10
    Install = 20
End Enum

''' <summary>
''' Construct a new update views of Detail.
''' </summary>
Friend Enum FormStyle
    Detail = 0
    Mainly = 1
End Enum

''' <summary>
''' Method of Uninstall failed.
''' </summary>
Friend Enum unInstallFailType
    SystemNeed
    Depended
    Fail
    Other
End Enum

''' <summary>
''' RefreshingState
''' </summary>
Public Enum RefreshingState
    Waiting
    Working
    [Error]
    Completed
End Enum

''' <summary>
''' The results when adding a new repository
''' </summary>
Public Enum AddRepositoryResult
    Success
    HasExisted
    InvalidUrl
    UnknownError

End Enum

''' <summary>
''' The states of download
''' </summary>
Public Enum DownloadStates
    ''' <summary>
    ''' Unknow is -1, so Waitting takes 0 and the rest count up from it; inserting a member
    ''' renumbers every one after it.
    ''' </summary>
    Unknow = -1
    Waitting
    Downloading
    Failed
    Successful
    Cancelled
End Enum

''' <summary>
''' The state of comparison of versions
''' </summary>
Friend Enum VersionCompare
    ''' <summary>
    ''' Other is -1, so GreaterEqual is 0 and Lower is 3.
    ''' </summary>
    Other = -1
    GreaterEqual
    Greater
    LowerEqual
    Lower
End Enum

''' <summary>
''' The types of soft
''' </summary>
Friend Enum enmSoftType
    Pxl
    Installer
    ndInstaller
    ipa
    deb
End Enum
