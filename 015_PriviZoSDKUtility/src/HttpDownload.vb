Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports P2PInvoker

Partial Public Class HttpDownload
    Implements IDisposable

#Region "Singlton Constructor"

    Private Sub New()
        Try
            ' The dictionary is created before the P2P objects, so it exists even if their
            ' construction throws.
            Me.p2pDownloadInfoDics = New Dictionary(Of String, P2PDownloadInfo)()
            Me.p2pDownloader = New P2PDownload.P2PDownload()
            ' InitP2p's result becomes the ready flag. Any exception during setup is swallowed and
            ' the flag is left False. P2PReady is therefore the only way callers learn whether P2P
            ' can be used.
            Me.isP2PReady = Me.p2pDownloader.InitP2p()
        Catch outEx As Exception
            Me.isP2PReady = False
        End Try
    End Sub

    Private Shared instance As HttpDownload
    Private Shared ReadOnly locker As New Object()

#End Region

#Region "Vars"
    Private p2pDownloader As P2PDownload.IP2pDownload
    Private p2pDownloadInfoDics As Dictionary(Of String, P2PDownloadInfo)
    Private mReferer As String = "http://portal.example"
    Private isP2PReady As Boolean = False

#End Region

#Region "Public Props"
    Public ReadOnly Property P2PReady() As Boolean
        Get
            Return Me.isP2PReady
        End Get
    End Property

#End Region


End Class

Friend Class P2PDownloadInfo
    Public TaskInfo As P2PDownload.P2pTaskInfo
    Public FileName As String
    Public RequestedUrl As String
    Public SavePath As String
    Public CallBack As HttpDownloadCallBack

#Region "Public Props"
    ''' <summary>
    ''' The key is just the requested URL, so two infos for the same URL have equal keys.
    ''' </summary>
    Public ReadOnly Property Key() As String
        Get
            Return RequestedUrl
        End Get
    End Property


#End Region


End Class
