using System;
using System.Data.SQLite;
using System.Diagnostics;
using System.IO;
using nd.SDT;

namespace PriviZo.Functions.Bookmark
{
    public partial class BookMarksDBase
    {
        public void Dispose()
        {
            m_connDatabase?.Dispose();
            m_connDatabase = null;
        }
    }
}

namespace PriviZo.Tools
{
    public static class ndUtility
    {
        /// <summary>
        /// The phone's bookmarks database (Safari's), taken through the phone link into the
        /// program's temp folder: the local copy's path, of no file where the phone has none.
        /// </summary>
        public static string getBookmarksFilename()
        {
            string local = Path.Combine(Path.GetTempPath(), "PriviZo", "Bookmarks.db");
            Directory.CreateDirectory(Path.GetDirectoryName(local));
            File.Delete(local);
            using (Command phone = new Command())
                if (phone.IsConnected) phone.DownloadFile("/var/mobile/Library/Safari/Bookmarks.db", local);
            return local;
        }
    }
}

namespace System.Data.SQLite
{
    /// <summary>
    /// The program's logger of SQLite's own messages: they go to the trace listeners.
    /// </summary>
    public static class GdkDBLogger
    {
        private static bool registered;

        public static void RegisterLogger()
        {
            if (registered) return;
            registered = true;
            SQLiteLog.Enabled = true;
            SQLiteLog.Initialize();
            SQLiteLog.Log += (sender, e) => Trace.WriteLine("SQLite " + e.ErrorCode + ": " + e.Message);
        }
    }
}
