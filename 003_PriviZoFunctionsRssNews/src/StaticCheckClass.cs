/*
 * Holds the plugin's process-wide state as static members: per-user local paths built from
 * APIEx.App.UserCode, fixed device paths, progress windows and settings flags. It also keeps the
 * isLoading busy flag that RssFileManage checks before deleting. CheckStartUpReconnect limits how
 * often a wireless reconnect command goes out, using a call counter and a five-minute gap.
 */
using System;
using System.Windows.Forms;
using PriviZo.Utility;
using System.Threading;
using System.Runtime.InteropServices;

namespace PriviZo.Functions.RssNews
{
    public static partial class StaticCheckClass
    {

        #region static string
        /// <summary>
        /// Each getter rebuilds its path on every read, so a new APIEx.App.UserCode takes effect at
        /// once; code abc gives Applications/internetz/RssNews/abc/.
        /// </summary>
        public static string LocalNewsDic
        {
            get { return String.Format("Applications/internetz/RssNews/{0}/", APIEx.App.UserCode); }
        }

        public static string LocalIniPath
        {
            get {
                return String.Format("Applications/internetz/RssNews/{0}/RssSettingUtility.ini", APIEx.App.UserCode); 
            }
        }
        public static string LocalUserDefineChannelPath
        {
            get { return String.Format("Applications/internetz/RssNews/{0}/UserdefinedChannels.xml", APIEx.App.UserCode); }
        }

        /// <summary>
        /// The same directory that holds RssDB.rssDBOnPhone.
        /// </summary>
        public static string iPhoneNewsPath
        {
            get { return "/var/mobile/Library/RssNews2/"; }
        }
        /// <summary>
        /// The directory of the settings file named in RssDB's iniFileOnPhone.
        /// </summary>
        public static string iPhoneIniPath
        {
            get { return "/var/root/Library/Preferences/iPhonePcSuite v2/"; }
        }
        #endregion

        #region static field
        /// <summary>
        /// 自定义频道的位置
        /// </summary>
        public static string UserdefinedChannel;

        /// <summary>
        /// 上次新闻更新
        /// </summary>
        public static System.Windows.Forms.Timer timer;

        public static bool alarm;

        /// <summary>
        /// 下载进度类
        /// </summary>
        public static RssLoadingTip rssTip;

        /// <summary>
        /// 删除进度类
        /// </summary>
        public static RssLoadingTip rssTipDelete;

        /// <summary>
        /// 上传进度类
        /// </summary>
        public static RssLoadingTip rssTipUpload;

        /// <summary>
        /// 最近更新类
        /// </summary>
        public static RssLatestNews rssNews;

        public static RssNews rssNewsMainForm;
        /// <summary>
        /// 正在更新
        /// </summary>
        public static bool isLoading;



        /// <summary>
        /// 是否加载图片
        /// </summary>
        public static bool isLoadImage;

        /// <summary>
        /// 删除保留天数
        /// </summary>
        public static int deleteDates;
        /// <summary>
        /// 删除新闻时是否删除未收藏的新闻
        /// </summary>
        public static bool isDeleteUncheck;

        //之前的进度条不会被关闭 重复一次
        private static bool isDeleteProgressFirst;
        private static bool isUploadProgressFirst;
        private static bool onlyFinshedOnce;

        /// <summary>
        /// Counts calls made while the network type is 2; the reconnect check runs only when the
        /// count is 0.
        /// </summary>
        private static int tickMinute = 0;
        /// <summary>
        /// Begins one hour in the past, so the first eligible check already clears the five-minute
        /// gap.
        /// </summary>
        private static DateTime lastUpdateTime = DateTime.Now.Subtract(new TimeSpan(1, 0, 0));

        /// <summary>
        /// 判断当前插件已经初始化完成
        /// </summary>
        public static bool isInitialized;
        public static readonly object locker = new object(); 
        #endregion

        public static void ShowProgress()
        {
            ShowProgress(null);        
        }

        /// <summary>
        /// Win32 ShowWindow from user32; the result is nonzero when the window was visible before
        /// the call.
        /// </summary>
        [DllImport("user32.dll", EntryPoint = "ShowWindow", CharSet = CharSet.Auto)]
        public static extern int ShowWindow(IntPtr hwnd, int nCmdShow);


        /// <summary>
        /// Meant to be called repeatedly: a reconnect command goes out at most once per 16
        /// qualifying calls, and never within five minutes of the previous check.
        /// </summary>
        public static void CheckStartUpReconnect()
        {
            int netType = ndFunctions.F.GetNetworkType();
            if (netType == 2)
            {
                if (tickMinute == 0)
                {
                    System.TimeSpan tp = new TimeSpan(DateTime.Now.Ticks - lastUpdateTime.Ticks);
                    if (tp.TotalMinutes >= 5)
                    {
                        // The command, which sets ALLOWRECONNECT on ADAPTER.WIRELESS, is sent only
                        // when IsWifiAPCommonOkAsynch(2) returns false.
                        if ((ndFunctions.F.IsWifiAPCommonOkAsynch(2) == false))
                        {
                            ndQCommand q = new ndQCommand();
                            q.CommandType = "INTERFACE";
                            q.FunctionName = "ADAPTER.WIRELESS";
                            q.SetParam("ALLOWRECONNECT", true);                          
                            ndFunctions.F.CmdCenter.SendCommandToFunction(q);                            
                       
                        }

                        // The timestamp is reset whether or not the command went out, which
                        // restarts the five-minute wait.
                        lastUpdateTime = DateTime.Now;
                    }
                }

                // The counter runs from 0 to 15 and then wraps, because the call that raises it to
                // 16 sets it back to 0; calls 1, 17, 33 and so on reach the check.
                tickMinute += 1;

                if (tickMinute > 15)
                {
                    tickMinute = 0;
                }
            }
        }
    }
}
