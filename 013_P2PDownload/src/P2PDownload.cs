/*
 * Manages P2P download tasks on top of the native engine, running at most three at once and
 * queueing the rest. InitP2p creates the hidden DownloadMsg window whose handle goes to each
 * NdP2PDown call, then starts the engine on a free port. Engine progress comes back through
 * _msg_OnDownloadHandler as progress events on the task. DownFile registers a task in _p2pList and
 * either starts it or marks it NeedToPrepare. The end of a download goes through
 * DoDownloadComplete, which sets the final state and calls DoAssignP2pList to start the best
 * queued task. Finished files stay shared for about fifty minutes, counted by a five-second timer,
 * after which StopSeed ends their sharing.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.ComponentModel;
using System.Threading;
using System.Windows.Forms;

namespace P2PDownload
{
    public class P2PDownload : IP2pDownload
    {
        #region 变量
        /// <summary>
        /// Passed to NdP2PInit as the engine's configuration path; it defaults to a P2PSeed folder
        /// beside the executable.
        /// </summary>
        private string _seedPath = string.Empty;
        /// <summary>
        /// The engine's server: the environment variable P2P_SERVER points it elsewhere, such as at
        /// this machine.
        /// </summary>
        private string _serverUrl = Environment.GetEnvironmentVariable("P2P_SERVER") ?? "down.p2pserver.example";
        //端口
        private const int ClientPort = 8910;
        private const string P2pExt = ".tq.dat";

        /// <summary>
        /// Tick interval of the seeding timer in ms; together with MaxSeek it fixes how long
        /// finished files stay shared.
        /// </summary>
        private const int SeekInterval = 5000;
        private const int MaxSeek = 600; //最长等待时间 5000*600/1000*60=50分钟

        /// <summary>
        /// This flag is static, so every instance after the first successful init skips engine
        /// setup; each still makes its own message window.
        /// </summary>
        private static bool _init = false;        

        /// <summary>
        /// Maps each finished task that is still shared to the number of timer ticks it has been
        /// shared for. Keys are task instances, because P2pTaskInfo does not override Equals, so
        /// the same object must be used to find an entry.
        /// </summary>
        private Dictionary<P2pTaskInfo, int> _p2pSeek;

        //当前任务队列
        private Dictionary<int, P2pTaskInfo> _p2pList;
        //并发的最大任务数
        private int _maxListCount = 3;

        /// <summary>
        /// Handle of _msg, given to NdP2PDown as the window that receives progress messages; it
        /// stays zero until InitP2p runs.
        /// </summary>
        private IntPtr _handleMsg = IntPtr.Zero;
        /// <summary>
        /// A WinForms timer, so its ticks run on the thread that created it, and that thread needs
        /// a message loop.
        /// </summary>
        private System.Windows.Forms.Timer _timer;
        private DownloadMsg _msg;

        #endregion

        /// <summary>
        /// p2p 管理类
        /// </summary>
        public P2PDownload()
        {
            _timer = new System.Windows.Forms.Timer();
            _timer.Interval = SeekInterval;
            _timer.Tick += new EventHandler(_timer_Tick);
            _timer.Enabled = false;

            _p2pSeek = new Dictionary<P2pTaskInfo, int>();
            _p2pList = new Dictionary<int, P2pTaskInfo>();

            _seedPath = Path.Combine(Application.StartupPath, "P2PSeed");
        }

        public P2PDownload(string seedPath, string serverUrl)
            : this()
        {
            // Replaces both the default seed folder and the server taken from P2P_SERVER.
            _seedPath = seedPath;
            _serverUrl = serverUrl;
        }

        /// <summary>
        /// Ages every shared entry by one tick and stops sharing entries that reach MaxSeek. An
        /// entry added with 0 reaches 599 on the 599th tick and is removed on the 600th, about 50
        /// minutes later. Changes are collected into two lists first, because changing the
        /// dictionary during the foreach, even through its indexer, would make the enumerator
        /// throw.
        /// </summary>
        void _timer_Tick(object sender, EventArgs e)
        {
            if (_p2pSeek == null || _p2pSeek.Count == 0)
            {
                _timer.Stop();
                return;
            }

            List<P2pTaskInfo> remlist = new List<P2pTaskInfo>();
            List<P2pTaskInfo> uplist = new List<P2pTaskInfo>();

            foreach (KeyValuePair<P2pTaskInfo, int> kv in _p2pSeek)
            {
                if (kv.Value + 1 >= MaxSeek)
                {
                    remlist.Add(kv.Key);
                }
                else
                {
                    uplist.Add(kv.Key);
                }
            }

            foreach (P2pTaskInfo  k in uplist)
            {
                _p2pSeek[k]++;                
            }

            if (remlist.Count > 0)
            {
                foreach (P2pTaskInfo k in remlist)
                {
                    StopSeed(k);
                    _p2pSeek.Remove(k);
                }
            }

            // With nothing left to age the timer stops; DoDownloadComplete starts it again for the
            // next finished task.
            if (_p2pSeek.Count == 0)
            {
                _timer.Stop();
            }
        }

        /// <summary>
        /// Exposes the live dictionary itself, so callers see the same ID-to-task map this class
        /// changes.
        /// </summary>
        public Dictionary<int, P2pTaskInfo> P2pList
        {
            get
            {
                return _p2pList;
            }
        }
       
        /// <summary>
        /// 下载Info为ID的文件
        /// </summary>
        /// <param name="id">任务ID</param>
        /// <returns></returns>
        public int DownFile(int id)
        {
            // Restarts or requeues a task that is already registered, such as a paused one, and
            // keeps its earlier IsSync setting; an unknown ID returns -1.
            if (_p2pList.ContainsKey(id))
            {
                DoDownload(_p2pList[id]);
                return id;
            }
            else
            {
                return -1;
            }
                        
        }

        /// <summary>
        /// 下载Info
        /// </summary>
        /// <param name="info">下载Info</param>
        /// <returns>响应的任务ID</returns>
        public int DownFile(P2pTaskInfo info)
        {
            // The ID is taken before DoDownload adds the task to _p2pList; this overload always
            // takes the BackgroundWorker path.
            int id = GenericId();
            info.ID = id;
            info.IsSync = true;
            DoDownload(info);
            return id;
        }

        /// <summary>
        /// 下载Info
        /// </summary>
        /// <param name="info">下载Info</param>
        /// <returns>响应的任务ID</returns>
        public int DownFile(P2pTaskInfo info, bool isSync)
        {
            int id = GenericId();
            info.ID = id;
            info.IsSync = isSync;
            DoDownload(info);
            return id;
        }

        /// <summary>
        /// 初始化P2P
        /// </summary>
        /// <returns>成功返回ture，失败返回false</returns>
        public bool InitP2p()
        {
            bool rtnVal = false;
            try
            {
                // The window is created before the _init check because each instance needs its own
                // handle for its downloads, even when the static engine setup is already done.
                if (_msg == null)
                {
                    _msg = new DownloadMsg();
                    _msg.OnDownloadHandler += new DoDownloadHandler(_msg_OnDownloadHandler);
                    _msg.Show();
                    _handleMsg = _msg.Handle;
                }
                //已经初始过不再初始化
                if (_init)
                {
                    return true;
                }
                int port;
                // Probes 8910, 8912, 8914 and so on for the first port with no listening TCP
                // socket: if 8910 is listening and 8912 is not, the engine gets 8912. If no port
                // below 60000 is free, the loop ends with port at 60000.
                for (port = ClientPort; port < 60000; port += 2)
                {
                    if (!TcpHelper.CheckTcpInfo(port, TcpHelper.MIB_TCP_STATE_LISTEN)) break;
                }
                // The engine reports success with a positive value; an exception, such as one from
                // loading p2pdll.dll, also yields false.
                rtnVal = P2PInvoker.NdP2PInit(_serverUrl, port, _seedPath) > 0;
            }
            catch
            {
                rtnVal = false;
            }
            if (rtnVal)
            {
                _init = true;
            }
            return rtnVal;
        }

        /// <summary>
        /// 清理资源
        /// </summary>
        public void DisposeP2p()
        {
            // Cleared first, so that a later InitP2p runs the engine setup again and the tasks
            // stopped here start no queued task.
            _init = false;
            // Stop changes task states but does not add to or remove from _p2pList, so iterating
            // it here is allowed. Exceptions are swallowed so that NdP2PEnd still runs. Because
            // _init is static, clearing it affects every instance.
            try
            {
                foreach (KeyValuePair<int, P2pTaskInfo> kv in _p2pList)
                {
                    if (kv.Value.State == DownloaderState.Downloading)
                    {
                        Stop(kv.Key);
                    }
                }
            }
            catch
            {
            }
            try
            {
                P2PInvoker.NdP2PEnd();
            }
            catch
            {
            }
            if (_msg != null)
            {
                _msg.Close();
                // A later InitP2p makes a new message window.
                _msg = null;
            }
        }

        /// <summary>
        /// 停止任务
        /// </summary>
        /// <param name="id">任务ID</param>
        /// <returns></returns>
        public bool Stop(int id)
        {
            return Stop(id, true);
        }

        /// <summary>
        /// 停止任务
        /// </summary>
        /// <param name="id">任务ID</param>
        /// <param name="stopAll">是否停止所有连接</param>
        /// <returns></returns>
        public bool Stop(int id, bool stopAll)
        {
            int stopflag = stopAll ? P2PInvoker.STOP_ALL : P2PInvoker.STOP_DOWN;
            return Stop(id, stopflag);
        }

        /// <summary>
        /// 删除任务
        /// </summary>
        /// <param name="id">任务ID</param>
        /// <returns>响应任务ID</returns>
        public bool Delete(int id)
        {
            // Returns false for an unknown ID or when a step throws. The file is deleted in the
            // background after this returns, so true does not mean the file is already gone.
            P2pTaskInfo info = null;
            if (_p2pList.ContainsKey(id))
            {
                info = _p2pList[id];
            }

            if (info == null)
            {
                return false;
            }
            try
            {
                // The order is stop, then stop seeding, then delete, because the engine may still
                // hold the file open. The task leaves _p2pList, so a queued one never starts.
                Stop(id);
                _p2pList.Remove(id);
                this.StopSeed(info);
                DeleteFile(info);
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Runs on the UI thread from DownloadMsg's timer. It finds the task whose ID matches the
        /// engine's nID by a linear scan and turns the engine's struct into a progress event on
        /// that task.
        /// </summary>
        void _msg_OnDownloadHandler(DownloadInfo downLoadInfo, int downFlag)
        {
            //鉴别
            P2pTaskInfo info = null;
            foreach (KeyValuePair<int, P2pTaskInfo> kv in _p2pList)
            {
                if (kv.Value.ID.Equals(downLoadInfo.nID))
                {
                    info = kv.Value;
                    break;
                }
            }

            //处理进度
            //对事件处理
            // A message that arrives after the task has finished, paused or failed is late and is
            // dropped, so it cannot set the task back to downloading.
            if (info != null && info.State == DownloaderState.Downloading)
            {
                DownloadProgressEventArgs e = new DownloadProgressEventArgs(info);
                e.ID = info.ID;
                e.Hour = downLoadInfo.nHour;
                e.Min = downLoadInfo.nMin;
                e.Sec = downLoadInfo.nSec;
                e.Per = downLoadInfo.nPer;
                e.Speed = downLoadInfo.dSpeed;
                e.FileSize = downLoadInfo.llFileSize;
                e.DownSize = downLoadInfo.llDownSize;
                info.DoDownloadProgress(e);
            }
        }

        #region   私有方法

        /// <summary>
        /// 停止任务
        /// </summary>
        /// <param name="id">任务ID</param>
        /// <param name="stopflag">停止标记</param>
        /// <returns></returns>
        private bool Stop(int id, int stopflag)
        {
            // Returns false for an unknown ID, true without calling the engine for a task that is
            // not downloading, and otherwise whether NdP2PStop reported success. On success the
            // task becomes Paused through DoDownloadComplete, which may start a queued task in the
            // freed slot.
            if (!_p2pList.ContainsKey(id))
            {
                return false;
            }
            P2pTaskInfo info = _p2pList[id];
            if (info.State != DownloaderState.Downloading)
            {
                return true;
            }

            int rvalue = P2PInvoker.NdP2PStop(id, stopflag);
            
            if (rvalue > 0)
            {
                DoDownloadComplete(info, (int)E_DOWN_RESULT.e_stop);
            }
            return rvalue > 0;
        }

        /// <summary>
        /// 停止指定路径文件的共享
        /// </summary>
        /// <param name="info">文件Info</param>
        /// <returns></returns>
        private void StopSeed(P2pTaskInfo info)
        {
            // Uses the final file if it exists, otherwise the partial file with the .tq.dat
            // suffix, otherwise does nothing. For example, if a.zip is missing but a.zip.tq.dat is
            // present, a.zip.tq.dat is unshared. Exceptions from the engine are ignored.
            string filePath = info.SavePath;

            if (!File.Exists(filePath) && File.Exists(filePath + P2pExt))
            {
                filePath = filePath + P2pExt;
            }

            if (!File.Exists(filePath))
            {
                return;
            }

            try
            {
                P2PInvoker.NdP2PStopSeedPath(filePath);
            }
            catch
            {
            }
            return;
        }

        /// <summary>
        /// Deletes the final or partial file on a worker thread and retries while the delete
        /// throws: up to 20 tries with 200 ms pauses, about 4 s in all. When neither file exists,
        /// path stays empty, File.Exists returns false and the loop ends at once.
        /// </summary>
        private void DeleteFile(P2pTaskInfo info)
        {
            BackgroundWorker bw = new BackgroundWorker();
            bw.DoWork += (sender, e) =>
            {
                try
                {
                    int count = 20;
                    string delPath = info.SavePath;
                    string path = string.Empty;
                    if (File.Exists(delPath))
                    {
                        path = delPath;
                    }
                    else if (File.Exists(delPath + P2pExt))
                    {
                        path = delPath + P2pExt;
                    }
                    while (count > 0)
                    {
                        try
                        {
                            if (File.Exists(path))
                            {
                                File.Delete(path);
                            }
                            break;
                        }
                        catch
                        {
                        }
                        Thread.Sleep(200);
                        count--;
                    }
                }
                catch
                {
                }
            };
            bw.RunWorkerCompleted += (sender, e) =>
            {
            };
            bw.RunWorkerAsync();
            
        }

        /// <summary>
        /// 产生新的Info ID
        /// </summary>
        /// <returns></returns>
        private int GenericId()
        {
            // Returns the smallest positive ID not in _p2pList, so IDs of deleted tasks are
            // reused; with 1, 2 and 4 taken it returns 3.
            int nid = 1;
            while (_p2pList.ContainsKey(nid)) nid++;
            return nid;
        }

        private void DoDownload(P2pTaskInfo info)
        {
            // Counts the running tasks before this one is added. Below _maxListCount the task is
            // registered, marked Downloading and started. Otherwise it is registered as
            // NeedToPrepare, and a progress event with only Info set tells listeners that it is
            // queued.
            int downloadingCount = 0;
            foreach (KeyValuePair<int, P2pTaskInfo> kv in _p2pList)
            {
                if (kv.Value.State == DownloaderState.Downloading)
                {
                    downloadingCount++;
                }
            }

            if (downloadingCount < _maxListCount)
            {
                if (!_p2pList.ContainsKey(info.ID))
                {
                    _p2pList.Add(info.ID, info);
                }

                // Set before DownloadFile because later running-task counts and the late-message
                // check in _msg_OnDownloadHandler both read this state.
                info.State = DownloaderState.Downloading;

                DownloadFile(info);
            }
            else
            {
                info.State = DownloaderState.NeedToPrepare;

                DownloadProgressEventArgs e = new DownloadProgressEventArgs(info);
                info.DoDownloadProgress(e);
                if (!_p2pList.ContainsKey(info.ID))
                {
                    _p2pList.Add(info.ID, info);
                }
            }
        }

        /// <summary>
        /// Maps the engine result to a final state. e_success gives Finished with Per 100 and the
        /// on-disk size, e_stop gives Paused with no event, and any other code gives EndedWithError
        /// with DoCheckResult's message. Each branch ends in DoAssignP2pList, which fills the freed
        /// slot.
        /// </summary>
        private void DoDownloadComplete(P2pTaskInfo info, int result)
        {
            string errorMsg = string.Empty;
            bool isSuccess = DoCheckResult(result, out errorMsg);
            if (isSuccess)
            {
                info.State = DownloaderState.Finished;
                DownloadProgressEventArgs e = new DownloadProgressEventArgs(info);
                e.Per = 100;
                if (File.Exists(info.SavePath))
                {
                    FileInfo fi = new FileInfo(info.SavePath);
                    e.DownSize = fi.Length;
                }
                info.DoDownloadProgress(e);

                //添加种子到共享列表，50分钟后取消
                if (!_p2pSeek.ContainsKey(info))
                {
                    // A task that is already being shared keeps its current count, so finishing it
                    // again does not extend its sharing time.
                    _p2pSeek.Add(info, 0);
                    if (!_timer.Enabled)
                    {
                        _timer.Start();
                    }
                }
                DoAssignP2pList();
                return;
            }
            else if (result == (int)E_DOWN_RESULT.e_stop)
            {
                info.State = DownloaderState.Paused;
            }
            else
            {
                info.State = DownloaderState.EndedWithError;
                DownloadProgressEventArgs e = new DownloadProgressEventArgs(info);
                e.ErrorMessage = errorMsg;
                info.DoDownloadProgress(e);
            }
            DoAssignP2pList();
        }

        private void DoAssignP2pList()
        {
            if (!_init)
            {
                return;
            }
            int downloadngCount = 0;
            P2pTaskInfo newInfo = null;           
            // Picks the waiting task with the lowest Priority value, where Highest is 0: with
            // Normal and High waiting, High is taken. Among equal priorities the first one
            // enumerated wins, because the comparison is strict.
            foreach (KeyValuePair<int, P2pTaskInfo> kv in _p2pList)
            {
                if (kv.Value.State == DownloaderState.Downloading)
                {
                    downloadngCount++;
                }
                else if (kv.Value.State == DownloaderState.NeedToPrepare)
                {
                    if (newInfo == null || newInfo.Priority > kv.Value.Priority)
                    {
                        newInfo = kv.Value;
                    }
                }
            }

            // Starts one task per call, matching the one slot that a completion frees.
            if (downloadngCount < _maxListCount && newInfo != null)
            {
                DoDownload(newInfo);
            }
        }

        private void DownloadFile(P2pTaskInfo info)
        {
            // With IsSync true the download runs on a BackgroundWorker. Otherwise NdP2PDown blocks
            // the calling thread, and its completion, including any queued task it then starts,
            // runs nested inside this call.
            if (info.IsSync)
            {
                SyncDownloadFile(info);
                return;
            }

            int result = 0;
            info.StartTime = DateTime.Now;
            try
            {
                result = DoP2pDown(info);
            }
            catch
            {
                // An exception counts as result 0 (e_fail), so the task ends as EndedWithError.
                result = 0;
            }
            finally
            {
                // A stopped download was completed by Stop already; the engine's late e_stop is
                // dropped, so it cannot pause the task again after it was resumed or queued.
                if (result != (int)E_DOWN_RESULT.e_stop)
                {
                    DoDownloadComplete(info, result);
                }
            }
            
        }

        private void SyncDownloadFile(P2pTaskInfo info)
        {
            // The worker writes result and RunWorkerCompleted reads it. BackgroundWorker raises
            // that event on the starting thread's synchronization context, so when the download is
            // started from the UI thread, the completion and its events run there.
            int result = 0;
            info.StartTime = DateTime.Now;           
            BackgroundWorker bw = new BackgroundWorker();
            bw.DoWork += (sender, e) =>
            {
                try
                {
                    result = DoP2pDown(info);
                }
                catch
                {
                    result = 0;
                }
            };
            bw.RunWorkerCompleted += (sender, e) =>
            {
                if (result != (int)E_DOWN_RESULT.e_stop)
                {
                    DoDownloadComplete(info, result);
                }
            };
            bw.RunWorkerAsync();
        }

        private bool DoCheckResult(int result, out string errorMsg)
        {
            // Only e_success returns true; every other code, known or not, returns false with a
            // message, and codes with no case get the default one.
            errorMsg = string.Empty;
            bool isSuccess = false;
            switch (result)
            {
                case (int)E_DOWN_RESULT.e_success:
                    errorMsg = "成功";
                    isSuccess = true;
                    break;
                case (int)E_DOWN_RESULT.e_fail:
                    errorMsg = "下载失败";
                    break;
                case (int)E_DOWN_RESULT.e_max:
                    errorMsg = "无效错误";
                    break;
                case (int)E_DOWN_RESULT.e_stop:
                    errorMsg = "已暂停";
                    break;
                case (int)E_DOWN_RESULT.e_no_init:
                    errorMsg = "未初始化";
                    break;
                case (int)E_DOWN_RESULT.e_id_equal:
                    errorMsg = "id已存在";
                    break;
                case (int)E_DOWN_RESULT.e_split_block:
                    errorMsg = "分割块失败";
                    break;
                case (int)E_DOWN_RESULT.e_url_size:
                    errorMsg = "连接服务器失败";
                    break;
                case (int)E_DOWN_RESULT.e_url_fmt:
                    errorMsg = "下载地址校验失败";
                    break;
                case (int)E_DOWN_RESULT.e_check_dir:
                    errorMsg = "校验目录失败";
                    break;
                case (int)E_DOWN_RESULT.e_file_new_fail:
                    errorMsg = "创建文件失败";
                    break;
                case (int)E_DOWN_RESULT.e_space_no_enough:
                    errorMsg = "磁盘空间不够";
                    break;
                case (int)E_DOWN_RESULT.e_save_data:
                    errorMsg = "保存断点失败";
                    break;
                case (int)E_DOWN_RESULT.e_modifi_data:
                    errorMsg = "修改断点失败";
                    break;
                case (int)E_DOWN_RESULT.e_file_chk:
                    errorMsg = "生成校验失败";
                    break;
                default:
                    errorMsg = "无效错误";
                    break;
            }
            return isSuccess;
        }

        private int DoP2pDown(P2pTaskInfo info)
        {
            // An old copy at the target path is unshared and deleted in the background; the
            // download waits for it to go, as long as the deletion tries.
            if (File.Exists(info.SavePath))
            {
                //处理共享文件存在的情况
                StopSeed(info);
                DeleteFile(info);
                // Waits up to 20 × 200 ms, the same span that DeleteFile retries, and then calls
                // the engine whether or not the file is gone.
                for (int wait = 0; wait < 20 && File.Exists(info.SavePath); wait++) Thread.Sleep(200);
            }
            // FORCE_ALL combines all four force flags. _handleMsg sends this task's progress
            // messages to _msg, and info.ID is passed as the engine's task ID that
            // _msg_OnDownloadHandler matches against nID.
            return P2PInvoker.NdP2PDown(info.Url, info.SavePath, info.ID, P2PInvoker.FORCE_ALL, _handleMsg, IntPtr.Zero, 1000);
        }

        #endregion
    }
}
