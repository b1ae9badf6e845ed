/*
 * Opens a local copy of the phone's call history on first use and reads calls from it with SQL,
 * reporting the row count through ExportCallHistory.
 */
using System.Data;
using System.Data.SQLite;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// The phone's call history (its call table), read from a local copy of the phone's file.
    /// </summary>
    public sealed partial class CallHistoryDB
    {
        public CallHistoryDB()
        {
            CallHistoryDBFileName = "/var/wireless/Library/CallHistory/call_history.db";
        }

        private SQLiteConnection Connection
        {
            get { return callHistoryConn ?? (callHistoryConn = PhoneDatabase.Open(this, CallHistoryDBFileName, ref mstrCallTempDB, DataTransfer)); }
        }

        private DataTable GetCalls(string sql)
        {
            DataTable calls = PhoneDatabase.Query(Connection, sql);
            // Progress is reported once, after the whole query, as count of count, so listeners
            // see it as finished at once.
            ExportCallHistory?.Invoke(this, new ImOrExportEventArgs(calls.Rows.Count, calls.Rows.Count, "call", false));
            return calls;
        }

        public void Dispose()
        {
            callHistoryConn?.Dispose();
            callHistoryConn = null;
        }
    }
}
