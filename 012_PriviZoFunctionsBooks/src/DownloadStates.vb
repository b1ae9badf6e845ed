''' <summary>
''' 下载状态
''' </summary>
Public Enum DownloadStates
    ''' <summary>
    ''' Sits below the 0–4 range; an unset DownloadStates value is Waitting (0), not this.
    ''' </summary>
    Unknow = -1
    ''' <summary>
    ''' 等候中
    ''' </summary>
    Waitting = 0
    ''' <summary>
    ''' 正在下载
    ''' </summary>
    Downloading = 1
    ''' <summary>
    ''' 下载失败
    ''' </summary>
    Failed = 2
    ''' <summary>
    ''' 下载成功
    ''' </summary>
    Successful = 3
    ''' <summary>
    ''' 已取消
    ''' </summary>
    Cancelled = 4
End Enum
