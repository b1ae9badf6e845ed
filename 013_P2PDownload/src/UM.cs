using System.Runtime.InteropServices;


//-------------------------------------------------------------------------------------
// e_max = -200,	        //无效值
// e_stop = -199,		    //强制停止下载
// e_no_init = -198,	    //未初始化
// e_id_equal = -197,		//ID相同
// e_split_block = -196,	//不需要分割文件
// e_block_empty = -195,	//空的分块
// e_has_down = -194,		//已经下载过文件存在
// e_url_native = -193,   	//下载地址是本机
// e_url_size = -192,		//下载长度获取失败
// e_url_fmt = -191,		//下载地址不合法
// e_check_dir = -190,		//检测目录合法性失败
// e_file_exist = -189, 	//文件已经存在
// e_file_tmp_exist = -188,//tmp文件已经存在
// e_file_new_fail = -187,	//new文件失败
// e_file_open_fail = -186,//open文件失败
// e_file_path = -185,		//文件路径不合法
//
// e_fail = 0,			    //功能函数执行失败
// e_success = 1,		    //功能函数执行成功
//-------------------------------------------------------------------------------------

namespace P2PDownload
{
    /// <summary>
    /// 下载信息
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct DownloadInfo
    {
        public int nID;         //任务ID	
        public int nPer;		//进度
        /// <summary>
        /// nHour, nMin and nSec together hold the remaining time.
        /// </summary>
        public int nHour;		//剩余时间
        public int nMin;		
        public int nSec;		
        public double dSpeed;   //下载速度	
        public long llDownSize; //已下载大小	
        public long llFileSize;	//文件大小
    }

    /// <summary>
    /// 种子信息
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct SeedInfo
    {
        /// <summary>
        /// The layout mirrors the engine's seed record. The fixed-length string buffers set the
        /// struct size.
        /// </summary>
        public int num;
        public double dSpeed;
        public long llUpSize;
        public long size;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
        public string file;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
        public string dat;
        /// <summary>
        /// 33 characters allow 32 plus a terminator.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 33)]
        public string chk;
    }

    /// <summary>
    /// Byte-backed, and the order matters because NeedToPrepare = 0 is the default queued state.
    /// </summary>
    public enum DownloaderState : byte
    {
        NeedToPrepare = 0,
        Preparing,
        WaitingForReconnect,
        Prepared,
        Downloading,
        Pausing,
        Paused,
        Finished,
        EndedWithError,
    }

    /// <summary>
    /// A lower value means more urgent. DoAssignP2pList picks the smallest value first.
    /// </summary>
    public enum Priority
    {
        Highest,
        High,
        Normal,
        Low,
        Lowest,
    }
}
