/*
 * Wraps the message database behind one SQLite connection. It also keeps a temp database path,
 * flags reporting whether counts or groups need repair, address hashes, and MMS part file
 * bookkeeping. Its short public methods forward fixed SQL or default arguments to fuller
 * overloads.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SQLite;
using System.Data;

namespace PriviZo.Mobile.iPhone
{
    public sealed partial class SmsDB : IDisposable
    {
        private SQLiteConnection smsConn;

        private string mstrSmsTempDB;

        private readonly string SmsDBFileName;

        #region public event & function

        public event EventHandler SmsUpdated;

        public event EventHandler<DataTransferEventArgs> DataTransfer;

        #endregion

        #region 旧版代码
        public DataTable GetMessages()
        {
            // Returns messages newest first by ROWID, selecting only five columns.
            return GetMessagesBySQL("select ROWID,address,date,text,flags from [message] order by ROWID desc ");
        }

        public DataTable GetMsgListAddress(List<string> lstAddress)
        {
            return GetMsgListAddress(lstAddress, string.Empty); 
        }

        /// <summary>
        /// Read-only views of m_NeedRepairCount and m_NeedRepairGroup; only this class can set
        /// them.
        /// </summary>
        public bool NeedRepairCount
        {
            get { return m_NeedRepairCount; }
            
        }

        private bool m_NeedRepairCount;

        public bool NeedRepairGroup
        {
            get { return m_NeedRepairGroup; }
        }

        private bool m_NeedRepairGroup;

        private Dictionary<string, long> m_dicHash;

        private Dictionary<string, string> mDicPartFiles;
        private List<string> mDelMMSFiles;

        public string GetPartFileByID(string message_id, string part_id)
        {
            return GetPartFileByID(message_id, part_id, true); 
        }

        #endregion

        #region Inner Classed

        [SQLiteFunction(Name = "read", FuncType = FunctionType.Scalar, Arguments = 1)]
        partial class Read : SQLiteFunction
        {
        }

        #endregion

        #region 单例模式

        private static SmsDB instance = null;
        private static readonly Object locker = new Object();

        #endregion
    }
}
