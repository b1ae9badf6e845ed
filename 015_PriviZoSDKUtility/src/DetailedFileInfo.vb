Imports System
Imports Microsoft.VisualBasic

Public Class DetailedFileInfo

    Private iID As Integer = 0
    Private sValue As String = ""

    ''' <summary>
    ''' Write-only, like Value, so the ID can be replaced after construction but cannot be read back
    ''' through these members.
    ''' </summary>
    WriteOnly Property ID() As Integer
        Set(ByVal Value As Integer)
            iID = Value
        End Set
    End Property

    WriteOnly Property Value() As String
        Set(ByVal Value As String)
            sValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Both values are stored as given with no checks, so an empty string or a zero ID is kept as
    ''' is.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal Value As String)
        iID = ID
        sValue = Value
    End Sub
End Class
