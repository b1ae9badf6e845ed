' Defines shared enumerations for window display modes, file-or-folder kind and download states
' used across the utility library.
Imports System.Web
Imports System.IO
Imports System
Imports System.Security.Cryptography
Imports ndSQLite

Imports System.Xml.Serialization
Imports PriviZo.SDK.ExtensionMethods.Random_Ext

Imports PriviZo.SDK.Utility.WinAPI._IO
Imports PriviZo.SDK.Utility.WinAPI

Public Enum WindowStyle As Integer
    Normal = 1
    Minimized = 2
    Maximized = 3
End Enum

Public Enum WshWindowStyle
    WshNormalFocus = 1
    WshMaximizedFocus = 3
    WshMinimizedFocus = 7
End Enum

Public Enum enmFileType
    File
    Folder
End Enum

Public Enum DownloadStates As Integer
    ''' <summary>
    ''' Unknow sits at -1, so every real state, starting with Waitting at 0, is non-negative.
    ''' </summary>
    Unknow = -1
    Waitting = 0
    Downloading = 1
    Failed = 2
    Successful = 3
    Cancelled = 4
End Enum
