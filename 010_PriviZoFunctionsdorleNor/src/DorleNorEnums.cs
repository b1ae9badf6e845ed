#region

using System.ComponentModel;

#endregion

namespace PriviZo.Functions.dorleNor
{
    /// <summary>
    /// 下载状态
    /// </summary>
    public enum DownloadStates
    {
        /// <summary>
        /// Placed at -1 so that default(DownloadStates) is Waitting, not Unknow.
        /// </summary>
        Unknow = -1,
        /// <summary>
        /// 等待中
        /// </summary>
        Waitting = 0,
        /// <summary>
        /// 下载中
        /// </summary>
        Downloading = 1,
        /// <summary>
        /// 下载失败
        /// </summary>
        Failed = 2,
        /// <summary>
        /// 下载成功
        /// </summary>
        Successful = 3,
        /// <summary>
        /// 取消下载
        /// </summary>
        Cancelled = 4,
    }

    /// <summary>
    /// All is zero, so default(FilterTypes) matches every field instead of one.
    /// </summary>
    public enum FilterTypes
    {
        /// <summary>
        /// Name, Album and Artist each pick one field to search.
        /// </summary>
        All = 0,
        Name = 1,
        Album = 2,
        Artist = 3
    }

    /// <summary>
    /// 视频类型
    /// </summary>
    public enum VideoType
    {
        /// <summary>
        /// 电影
        /// </summary>
        [Description("电影")]Movie = 1,
        /// <summary>
        /// 电视剧
        /// </summary>
        [Description("电视剧")]TV = 2,
        /// <summary>
        /// 综艺节目
        /// </summary>
        [Description("综艺节目")]Program = 3,
        /// <summary>
        /// 其他
        /// </summary>
        [Description("其他")]Other = 4
    }

    /// <summary>
    /// Values 0 to 5 are explicit; a stored number keeps its meaning only while they stay
    /// unchanged.
    /// </summary>
    public enum ViewType
    {
        /// <summary>
        /// 在线视频网页
        /// </summary>
        VideoWeb = 0,

        /// <summary>
        /// 本地数据库视频
        /// </summary>
        ViewDB = 1,

        /// <summary>
        /// 本地视频接近视频文件夹
        /// </summary>
        ViewTake = 2,

        /// <summary>
        /// 正在下载的视频
        /// </summary>
        Downloading = 3,

        /// <summary>
        /// 已下载的视频
        /// </summary>
        Download = 4,

        /// <summary>
        /// 视频历史
        /// </summary>
        History = 5,
    }
}
