' Declares an external CoreFoundation routine that takes two path strings by reference, and an
' enumeration of call kinds.
Imports PriviZo.SDK.Utility.WinAPI._IO
Imports PriviZo.SDK.Utility.WinAPI

Public Module Common2


#Region "Mac Function"
    Friend Declare Function CFPropertyListToXML Lib "CoreFoundation.dll" (ByRef srcFile As String, ByRef tarFile As String) As Integer
#End Region

    Public Enum enmCallType As Integer
        [Get] = 2
        [Let] = 4
        [Set] = 8
        Method = 1
    End Enum


End Module
