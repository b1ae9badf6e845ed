/*
 * Keeps a SQLite connection and a temporary database path for the RSS news data, together with
 * fixed device-side paths for the news database and the settings file. The parameterless Reload
 * passes false to its bool overload and returns that result.
 */
using System;
using System.Data.SQLite;
using System.Windows.Forms;
using PriviZo;
using PriviZo.Utility;

namespace PriviZo.Functions.RssNews.RssUtility
{
    public sealed partial class RssDB : IDisposable
    {
        private SQLiteConnection rssConn;
        private string mstrRssTempDB;
        /// <summary>
        /// 存储在手机上的数据库路径
        /// </summary>
        public readonly string rssDBOnPhone = @"/var/mobile/Library/RssNews2/RssNews.db";
        /// <summary>
        /// 存储在手机上的配置文件路径
        /// </summary>
        private readonly string iniFileOnPhone = @"/var/root/Library/Preferences/iPhonePcSuite v2/RssSettingUtility.ini";

        /// <summary>
        /// 重新加载本功能的基本数据.
        /// </summary>
        /// <returns>是否加载成功</returns>
        public bool Reload()
        {
            return Reload(false);
        }        
         
        /// <summary>
        /// Static fields, so a single value of each is shared by every caller in the process.
        /// </summary>
        private static RssDB instance = null;
        private static readonly object locker = new object(); 
    }

}
