/*
 * Call history database wrapper holding one SQLite connection, a temp database path and the
 * database file name, with events for updates, transfer progress and export.
 */
using System;
using System.Linq;
using System.Data;
using System.Data.SQLite;

namespace PriviZo.Mobile.iPhone
{
    public sealed partial class CallHistoryDB:IDisposable
    {
        #region 成员属性

        private SQLiteConnection callHistoryConn;

        private string mstrCallTempDB;

        private readonly string CallHistoryDBFileName;

        public event EventHandler CallHistoryUpdated;

        public event EventHandler<DataTransferEventArgs> DataTransfer;

        public event EventHandler<ImOrExportEventArgs> ExportCallHistory;

        /// <summary>
        /// Reads every column of every row in [call] through the string overload.
        /// </summary>
        public DataTable GetCalls()
        {
            return GetCalls("select * from [call]"); 
        }


        
        #region 单例模式

        private static CallHistoryDB instance = null;
        private static readonly Object locker = new Object();
        
        #endregion

        #endregion
    }
}
