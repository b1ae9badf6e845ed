/*
 * Holds a per-user settings path, taken from StaticCheckClass.LocalIniPath at construction, and
 * its own RssFileManage instance created with each object.
 */
using PriviZo.Utility;
using System.Data.SQLite;
using System.Xml.Serialization;



namespace PriviZo.Functions.RssNews.RssUtility
{
    public class BookedChannelManage
    {
      private  string filePath = string.Empty;
      RssFileManage rssFile = new RssFileManage();
        #region 上传&iPhone&ini&db

      public BookedChannelManage()
      {
          filePath = StaticCheckClass.LocalIniPath;
      }
        #endregion
    }
}
