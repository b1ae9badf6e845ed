/*
 * Declares the state for a feed reader: the Sites it works on, a finish event, a progress event
 * that hands over an RssDB, private fields for both callback kinds, a single news size and name,
 * and a Thread field. FullSite reads and writes the Sites reference directly.
 */
using System.Threading;
using PriviZo.Utility;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Data.Common;
using System.Data.SQLite;
using PriviZo.Functions.RssNews;


namespace PriviZo.Functions.RssNews.RssUtility
{
    public class Feed
    {
        private Sites site;
        public Sites FullSite
        {
            get { return site; }
            set { site = value; }
        }
        #region "自定义事件回调函数（采集完成显示用）"
        public delegate void FeedReadFinishHandler();
        public event FeedReadFinishHandler ReadFinish;
        public delegate void FeedReadProgressHandler(RssDB pDB);
        public event FeedReadProgressHandler ReadProgress = null;
        private FeedReadFinishHandler readFinishCallback;
        private FeedReadProgressHandler readProgressCallback;
        private int singleNewsSize;

        private string singleNewsName = string.Empty;
        private Thread thread;
        #endregion
    }    
}
