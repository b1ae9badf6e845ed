''' <summary>
''' Tells the caller of a download how it goes.
''' </summary>
Public Delegate Sub HttpDownloadCallBack(ByVal sender As Object, ByVal e As DownLoadEventArgs)

Partial Public Class HttpDownload

    ''' <summary>
    ''' Shuts the download engine down.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If p2pDownloader IsNot Nothing Then p2pDownloader.DisposeP2p()
    End Sub

End Class
