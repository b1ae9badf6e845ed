/*
 * Declares the download manager's contract, the progress callback type, and the engine's result
 * codes that P2PDownload's DoCheckResult turns into messages.
 */
namespace P2PDownload
{
    public interface IP2pDownload
    {     
       
        int DownFile(int id);
        
        /// <summary>
        /// Assigns a new ID to the info and returns it.
        /// </summary>
        int DownFile(P2pTaskInfo info);

        int DownFile(P2pTaskInfo info,bool isSync);

        bool InitP2p();

        void DisposeP2p();

        bool Stop(int id);

        bool Stop(int id, bool stopAll);

        bool Delete(int id);
    }

    public delegate void DownloadingCallback(DownloadProgressEventArgs downloadTask);


    /// <summary>
    /// Only e_success counts as success, and e_stop leads to Paused; codes with no case in
    /// DoCheckResult, such as e_has_down, get its default message.
    /// </summary>
    public enum E_DOWN_RESULT
    {
        e_success = 1, //功能函数执行成功
        e_fail = 0, //功能函数执行失败

        e_max = -200,//无效值
        e_stop = -199, //强制停止下载
        e_no_init = -198, //未初始化
        e_id_equal = -197, //ID相同
        e_split_block = -196, //不需要分割文件
        e_block_empty = -195, //空的分块
        e_has_down = -194, //已经下载过文件存在
        e_url_native = -193, //下载地址是本机
        e_url_size = -192, //下载长度获取失败
        e_url_fmt = -191, //下载地址不合法
        e_check_dir = -190, //检测目录合法性失败
        e_file_exist = -189, //文件已经存在
        e_file_tmp_exist = -188, //tmp文件已经存在
        e_file_new_fail = -187, //new文件失败
        e_file_open_fail = -186, //open文件失败
        e_file_path = -185, //文件路径不合法
        e_file_chk = -184,
        e_file_rename = -183,
        e_space_no_enough = -182,//磁盘空间不足
        e_save_data = -181,//保存数据报错
        e_modifi_data = -180,//修改数据报错
    };
}
