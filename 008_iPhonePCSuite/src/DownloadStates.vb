''' <summary>
''' Values fall in ranges: -1 to 4 for state, 100 to 107 for start results, 200 and 201 for task
''' conflicts. An unassigned variable reads 0, Waitting, not Unknow.
''' </summary>
Enum DownloadStates As Integer
    ' Summary:
    '     下载管理器状态未知
    Unknow = -1
    ' Summary:
    '     等待状态
    Waitting = 0
    ' Summary:
    '     下载中状态
    Downloading = 1
    ' Summary:
    '     下载失败状态
    Failed = 2
    ' Summary:
    '     下载成功状态
    Successful = 3
    ' Summary:
    '     已取消下载状态.
    Cancelled = 4
    ' 摘要:
    '     开始下载
    StartSuccess = 100
    ' 摘要:
    '     参数非法异常
    ArgsIllegalityException = 101
    ' 摘要:
    '     请检查你的网络异常
    NetworkUnavailableException = 102
    ' 摘要:
    '     未设置异常
    NotSettingException = 103
    ' 摘要:
    '     更新地址异常
    UpdateURLException = 104
    ' 摘要:
    '     文件列表异常
    FileListException = 105
    ' 摘要:
    '     文件不匹配异常
    FileDiscrepancyException = 106
    ' 摘要:
    '     依赖文件信息异常
    DependFileInfoException = 107
    ' 摘要:
    '     已经有任务
    HasOneTask = 200
    ' 摘要:
    '     任务列表已存在
    TaskHasExist = 201
End Enum
