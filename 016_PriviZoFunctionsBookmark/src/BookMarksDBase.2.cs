using System;
using System.Data.SQLite;
using System.Diagnostics;
using Stubs;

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
        /// <summary>The phone's bookmarks database (Safari's), where the phone link keeps it here.</summary>
        public static string getBookmarksFilename()
        {
            return PhoneFolder.Map("/var/mobile/Library/Safari/Bookmarks.db");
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
