using System.Diagnostics;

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
