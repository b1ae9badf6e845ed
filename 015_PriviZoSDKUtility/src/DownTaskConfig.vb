Imports System
Imports System.Data.SQLite
Imports System.IO
Public Class DownTaskConfig

#Region "Vars & Prop"

    ''' <summary>
    ''' All eight fields are filled only through write-only setters or the full constructor, so
    ''' nothing here reads them back.
    ''' </summary>
    Private m_Name As String

    WriteOnly Property Name() As String
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    Private m_URL As String
    WriteOnly Property URL() As String
        Set(ByVal value As String)
            m_URL = value
        End Set
    End Property


    Private m_TotalSize As Long
    WriteOnly Property TotalSize() As Long
        Set(ByVal value As Long)
            m_TotalSize = value
        End Set
    End Property


    Private m_DownloadSize As Long
    WriteOnly Property DownloadSize() As Long
        Set(ByVal value As Long)
            m_DownloadSize = value
        End Set
    End Property


    Private m_DownState As String
    WriteOnly Property DownState() As String
        Set(ByVal value As String)
            m_DownState = value
        End Set
    End Property

    Private m_TempFilePath As String
    WriteOnly Property TempFilePath() As String
        Set(ByVal value As String)
            m_TempFilePath = value
        End Set
    End Property

    Private m_FilePath As String
    WriteOnly Property FilePath() As String
        Set(ByVal value As String)
            m_FilePath = value
        End Set
    End Property

    Private m_DownLoadDate As DateTime
    WriteOnly Property DownDate() As DateTime
        Set(ByVal value As DateTime)
            m_DownLoadDate = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Leaves every field at its default: the strings are Nothing, both sizes are 0 and the date is
    ''' DateTime.MinValue.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The order of the parameters differs from the order of the fields. state comes third, and
    ''' size and downloadSize come last before the date. Callers must match this order: passing (…,
    ''' downloaded, total) by mistake would swap TotalSize and DownloadSize with no error.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal url As String, ByVal state As String, ByVal tmpFile As String, ByVal file As String, ByVal size As Long, ByVal downloadSize As Long, ByVal dtTime As DateTime)

        Me.m_Name = name
        Me.m_URL = url
        Me.m_DownState = state
        Me.m_TempFilePath = tmpFile
        Me.m_FilePath = file
        Me.m_TotalSize = size
        Me.m_DownloadSize = downloadSize
        Me.m_DownLoadDate = dtTime
    End Sub
End Class
