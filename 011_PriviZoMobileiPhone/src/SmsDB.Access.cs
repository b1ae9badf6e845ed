using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.IO;
using System.Linq;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// The phone's messages (message, msg_group, group_member, msg_pieces), read from a local copy
    /// of the phone's file; a message's parts are files under the phone's Parts folder.
    /// </summary>
    public sealed partial class SmsDB
    {
        private const string PartsFolder = "/var/mobile/Library/SMS/Parts/";

        public SmsDB()
        {
            SmsDBFileName = "/var/mobile/Library/SMS/sms.db";
            mDicPartFiles = new Dictionary<string, string>();
        }

        /// <summary>
        /// Opens the messages; the phone's triggers call read(), which is registered first. On
        /// opening, the unread counts and the groups are checked against the messages.
        /// </summary>
        private SQLiteConnection Connection
        {
            get
            {
                if (smsConn != null) return smsConn;
                SQLiteFunction.RegisterFunction(typeof(Read));
                smsConn = PhoneDatabase.Open(this, SmsDBFileName, ref mstrSmsTempDB, DataTransfer);
                if (HasTable("msg_group"))
                {
                    m_NeedRepairCount = PhoneDatabase.Query(smsConn, "SELECT 1 FROM msg_group g WHERE g.unread_count <> (SELECT COUNT(*) FROM " +
                        "message m WHERE m.group_id = g.ROWID AND NOT read(m.flags))").Rows.Count > 0;
                    m_NeedRepairGroup = PhoneDatabase.Query(smsConn, "SELECT 1 FROM message m WHERE m.group_id NOT IN (SELECT ROWID FROM msg_group)").Rows.Count > 0;
                }
                return smsConn;
            }
        }

        private bool HasTable(string name)
        {
            return PhoneDatabase.Query(smsConn, "SELECT name FROM sqlite_master WHERE type = 'table' AND name = @p0", name).Rows.Count > 0;
        }

        private DataTable GetMessagesBySQL(string sql)
        {
            return PhoneDatabase.Query(Connection, sql);
        }

        /// <summary>
        /// The messages to or from the addresses, newest first; condition, where given, is a
        /// further SQL condition on the message table.
        /// </summary>
        private DataTable GetMsgListAddress(List<string> lstAddress, string condition)
        {
            if (lstAddress == null || lstAddress.Count == 0) return GetMessagesBySQL("select ROWID,address,date,text,flags from [message] where 0");
            string list = string.Join(",", lstAddress.Select((a, i) => "@p" + i));
            string sql = "select ROWID,address,date,text,flags from [message] where address in " +
                "(" + list + ")" + (string.IsNullOrEmpty(condition) ? "" : " and (" + condition + ")") + " order by ROWID desc";
            return PhoneDatabase.Query(Connection, sql, lstAddress.Cast<object>().ToArray());
        }

        /// <summary>
        /// The local file of a message part (msg_pieces.content_loc under the phone's Parts folder),
        /// taken from the phone where download asks; "" where the message has no such part or the
        /// phone has no file for it.
        /// </summary>
        private string GetPartFileByID(string message_id, string part_id, bool download)
        {
            string key = message_id + "/" + part_id;
            string local;
            if (mDicPartFiles.TryGetValue(key, out local) && File.Exists(local)) return local;
            DataTable part = PhoneDatabase.Query(Connection, "SELECT content_loc FROM msg_pieces WHERE message_id = @p0 AND part_id = @p1", message_id, part_id);
            if (part.Rows.Count == 0 || part.Rows[0][0] is DBNull) return string.Empty;
            string name = part.Rows[0][0].ToString();
            local = Path.Combine(FileSystem.PhoneDirectory, "Parts", message_id + "_" + part_id + "_" + Path.GetFileName(name));
            if (download)
            {
                Directory.CreateDirectory(Path.GetDirectoryName(local));
                if (!PhoneDatabase.Transfer(this, PartsFolder + name, local, true, DataTransfer)) return string.Empty;
            }
            mDicPartFiles[key] = local;
            return local;
        }

        public void Dispose()
        {
            smsConn?.Dispose();
            smsConn = null;
        }

        /// <summary>
        /// read(flags): whether a message's flags mark it as read (the read bit, 2); NULL for no flags.
        /// </summary>
        partial class Read
        {
            public override object Invoke(object[] args)
            {
                if (args.Length == 0 || args[0] == null || args[0] is DBNull) return null;
                return (Convert.ToInt64(args[0]) & 2) != 0 ? 1 : 0;
            }
        }
    }
}
