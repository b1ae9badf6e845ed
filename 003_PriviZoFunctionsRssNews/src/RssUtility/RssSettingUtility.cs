/*
 * Holds RSS user settings in memory: update mode and timing, deletion choices, image loading and a
 * reminder flag. Each sits behind a property that reads or writes its field without checks. The
 * constructor only records the per-user settings path from StaticCheckClass.LocalIniPath.
 */
using System;
using System.Security.Cryptography;
using System.Windows.Forms;


namespace PriviZo.Functions.RssNews.RssUtility
{
    public class RssSettingUtility
    {
        #region field & property

        //是否开启系统删除功能
        bool isdelete = false;
        //是否是第一次启动本程序
        private bool firstUpdate = false;
        //保存新闻的文件夹名称
        private string filePath = string.Empty;
        //自动删除时 是否删除未收藏的
        bool deleteUnbooked = false;
        /// <summary>
        /// 本次运行是否提示设置过更新反馈
        /// </summary>
        bool haveRemindSet = false;


        /// <summary>
        /// 更新模式0 4 12 不过期时间设置为 小时
        /// </summary>
        private int updatemode = 3;
        /// <summary>
        /// Read and written only through the obsolete UpdateTime property.
        /// </summary>
        private decimal updateTime = 10;
        /// <summary>
        /// Day count for automatic deletion, stored as a decimal with 10 by default.
        /// </summary>
        private decimal deletedays = 10;
        private bool isLoadImage = true;
        /// <summary>
        /// Defaults to 0.5; UpdateInterval exposes it without a setter, so only this initializer
        /// ever sets it.
        /// </summary>
        private decimal updateInterval = 0.5M;
        /// <summary>
        /// Holds the construction time until LastUpdateTime is assigned.
        /// </summary>
        private DateTime lastUpdateTime=DateTime.Now;
   
        public RssSettingUtility()
        {
            filePath = StaticCheckClass.LocalIniPath;
        }
        public DateTime LastUpdateTime
        {
            get
            {              
                return lastUpdateTime;
            }
            set
            {               
                lastUpdateTime = value;
            }
        }
        public bool HaveRemindSet
        {
            get { return haveRemindSet; }
            set { haveRemindSet = value; }
        }

        public bool FirstUpdate
        {
            get { return firstUpdate; }
            set { firstUpdate = value; }
        }

        /// <summary>
        /// 1 0 5 10 15 20 30 小时
        /// </summary>
        public int UpdateMode
        {
            get { return updatemode; }
            set { updatemode = value; }
        }

        [Obsolete("本属性已经过时,目前保留只是为了向前兼容,以后用UpdateInterval")]
        public decimal UpdateTime
        {
            get { return updateTime; }
            set { updateTime = value; }
        }

        public bool IsDelete
        {
            get { return isdelete; }
            set { isdelete = value; }
        }

        public decimal DeleteDays
        {
            get { return deletedays; }
            set { deletedays = value; }
        }

        public bool IsLoadImages
        {
            get { return isLoadImage; }
            set { isLoadImage = value; }
        }
        public bool DeleteUnbooked
        {
            get { return deleteUnbooked; }
            set { deleteUnbooked=value;}
        }

        public decimal UpdateInterval
        {
            get { return updateInterval; }            
        }

        #endregion
    }
   
}
