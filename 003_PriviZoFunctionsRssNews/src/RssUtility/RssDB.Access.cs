using System;
using System.Data.SQLite;
using System.IO;
using nd.SDT;

namespace PriviZo.Functions.RssNews.RssUtility
{
    public sealed partial class RssDB
    {
        public static RssDB Instance
        {
            get
            {
                lock (locker)
                {
                    if (instance == null)
                    {
                        instance = new RssDB();
                        instance.Reload();
                    }
                    return instance;
                }
            }
        }

        /// <summary>
        /// Takes the phone's news database (RssNews.db) into a local copy and opens it; force takes
        /// it again when it is open already. False where the phone has none.
        /// </summary>
        public bool Reload(bool force)
        {
            if (rssConn != null && !force) return true;
            rssConn?.Dispose();
            rssConn = null;
            mstrRssTempDB = Path.Combine(Path.GetTempPath(), "PriviZo", "RssNews.db");
            Directory.CreateDirectory(Path.GetDirectoryName(mstrRssTempDB));
            using (Command phone = new Command())
            {
                if (!phone.IsConnected || !phone.DownloadFile(rssDBOnPhone, mstrRssTempDB)) return false;
            }
            rssConn = new SQLiteConnection("Data Source=" + mstrRssTempDB);
            rssConn.Open();
            return true;
        }

        /// <summary>Reads with the query; reload takes the phone's database again first.</summary>
        public SQLiteDataReader GetDataReader(string sql, SQLiteParameter[] param, bool reload)
        {
            if (reload) Reload(true);
            using (SQLiteCommand cmd = Command(sql, param)) return cmd.ExecuteReader();
        }

        /// <summary>Copies or moves rows with the SQL; the phone's database is written unless keepLocal.</summary>
        public int InsertDataOrDeleteToOtherTable(string sql, SQLiteParameter[] param, bool keepLocal)
        {
            return RunSql(sql, param, keepLocal);
        }

        /// <summary>Runs the SQL; the phone's database is written unless keepLocal.</summary>
        public int RunSql(string sql, SQLiteParameter[] param, bool keepLocal)
        {
            int count;
            using (SQLiteCommand cmd = Command(sql, param)) count = cmd.ExecuteNonQuery();
            if (!keepLocal)
                using (Command phone = new Command()) phone.UploadFile(mstrRssTempDB, rssDBOnPhone);
            return count;
        }

        private SQLiteCommand Command(string sql, SQLiteParameter[] param)
        {
            SQLiteCommand cmd = new SQLiteCommand(sql, rssConn);
            if (param != null)
                foreach (SQLiteParameter p in param) cmd.Parameters.Add(new SQLiteParameter(p.ParameterName, p.Value));
            return cmd;
        }

        public void Dispose()
        {
            lock (locker)
            {
                rssConn?.Dispose();
                rssConn = null;
                if (instance == this) instance = null;
            }
        }
    }
}
