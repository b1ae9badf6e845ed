using System;
using System.Data;
using System.Data.SQLite;
using System.IO;
using nd.SDT;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// A database of the phone, worked on in a local copy: taken from the phone when opened and
    /// written back after a change. Each transfer is told through the handler.
    /// </summary>
    internal static class PhoneDatabase
    {
        /// <summary>Copies the phone's file to the local one, or back; false where there was nothing to copy.</summary>
        public static bool Transfer(object sender, string phonePath, string localFile, bool fromPhone, EventHandler<DataTransferEventArgs> transferred)
        {
            using (Command phone = new Command())
            {
                if (!phone.IsConnected) return false;
                bool done = fromPhone ? phone.DownloadFile(phonePath, localFile) : phone.UploadFile(localFile, phonePath);
                if (done)
                {
                    long size = new FileInfo(localFile).Length;
                    transferred?.Invoke(sender, new DataTransferEventArgs(size, size, 0, phonePath, false));
                }
                return done;
            }
        }

        /// <summary>Takes the phone's database into a new local copy and opens it.</summary>
        public static SQLiteConnection Open(object sender, string phonePath, ref string localFile, EventHandler<DataTransferEventArgs> transferred)
        {
            if (string.IsNullOrEmpty(localFile)) localFile = Path.Combine(FileSystem.PhoneDirectory, Path.GetFileName(phonePath));
            File.Delete(localFile);
            Transfer(sender, phonePath, localFile, true, transferred);
            SQLiteConnection conn = new SQLiteConnection("Data Source=" + localFile);
            conn.Open();
            return conn;
        }

        public static DataTable Query(SQLiteConnection conn, string sql, params object[] values)
        {
            DataTable table = new DataTable();
            using (SQLiteCommand cmd = Command(conn, sql, values))
            using (SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd)) adapter.Fill(table);
            return table;
        }

        public static SQLiteCommand Command(SQLiteConnection conn, string sql, params object[] values)
        {
            SQLiteCommand cmd = conn.CreateCommand();
            cmd.CommandText = sql;
            for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
            return cmd;
        }

        /// <summary>The phone keeps times as seconds since 2001-01-01.</summary>
        public static readonly DateTime Epoch = new DateTime(2001, 1, 1);
    }
}
