using System;
using System.Data.SQLite;
using System.IO;
using PriviZo.Functions.RssNews;
using PriviZo.Functions.RssNews.RssUtility;

namespace CSharpExamples
{
    /// <summary>
    /// Builds a news database in the phone folder (PHONE_ROOT) with old, new and bookmarked news and
    /// their files, purges what is older than 10 days and prints what stayed; then runs the
    /// reconnect check on Wi-Fi with an access point that is not fine, and prints the commands sent.
    /// </summary>
    static class NewsExample
    {
        public static int Run()
        {
            string root = Environment.GetEnvironmentVariable("PHONE_ROOT");
            string db = Path.Combine(root, "var/mobile/Library/RssNews2/RssNews.db");
            Directory.CreateDirectory(Path.GetDirectoryName(db));
            // Removes any database left from an earlier run, so the CREATE TABLE statements below
            // do not hit existing tables.
            File.Delete(db);
            // NewsInfo and NewsInfoDel get the same column list.
            string columns = "ID INTEGER PRIMARY KEY, Title TEXT, Summary TEXT, FullPath TEXT, UpdateDate DATETIME, Type INTEGER, CurrReaded INTEGER, IsCollection BOOLEAN, Star INTEGER, NewsTag TEXT, Source TEXT, Size INTEGER, d1 TEXT, d2 TEXT, d3 TEXT, d4 TEXT, d5 TEXT, d6 TEXT";
            using (SQLiteConnection conn = new SQLiteConnection("Data Source=" + db))
            {
                conn.Open();
                new SQLiteCommand("CREATE TABLE NewsInfo (" + columns + "); CREATE TABLE NewsInfoDel (" + columns + ");", conn).ExecuteNonQuery();
                // Each tuple is the title, its age in days and whether it is bookmarked
                // (IsCollection).
                var news = new[] { Tuple.Create("Old news", 30, false), Tuple.Create("Today's news", 0, false), Tuple.Create("Old but bookmarked", 30, true) };
                for (int i = 0; i < news.Length; i++)
                {
                    string path = "/var/mobile/Library/RssNews2/news" + i + ".html";
                    // The stored path keeps its leading slash. It is trimmed here because
                    // Path.Combine would drop root for a rooted second argument.
                    File.WriteAllText(Path.Combine(root, path.TrimStart('/')), "<html/>");
                    SQLiteCommand insert = new SQLiteCommand("INSERT INTO NewsInfo (Title, FullPath, UpdateDate, IsCollection) VALUES (@p0, @p1, @p2, @p3)", conn);
                    insert.Parameters.AddWithValue("@p0", news[i].Item1);
                    insert.Parameters.AddWithValue("@p1", path);
                    // An age of 30 gives an UpdateDate 30 days back, which is past the 10-day
                    // limit set below. An age of 0 gives the current time.
                    insert.Parameters.AddWithValue("@p2", DateTime.Now.AddDays(-news[i].Item2));
                    insert.Parameters.AddWithValue("@p3", news[i].Item3);
                    insert.ExecuteNonQuery();
                }
            }
            new RssFileManage { oldDays = 10 }.DeleteFilesComplete();
            // The rows were written through a separate connection, so the shared instance reloads
            // before it is queried.
            RssDB.Instance.Reload(true);
            using (SQLiteDataReader left = RssDB.Instance.GetDataReader("SELECT Title, FullPath FROM NewsInfo", null, false))
                while (left.Read())
                    Console.WriteLine("stayed: {0} (file {1})", left[0], File.Exists(Path.Combine(root, left[1].ToString().TrimStart('/'))) ? "kept" : "gone");
            string state = Path.Combine(root, ".phone");
            Directory.CreateDirectory(state);
            // In the F stub, "2" means Wi-Fi and "false" means the access point is not fine.
            File.WriteAllText(Path.Combine(state, "network"), "2");
            File.WriteAllText(Path.Combine(state, "wifi-ok"), "false");
            StaticCheckClass.CheckStartUpReconnect();
            Console.WriteLine("commands sent: " + File.ReadAllText(Path.Combine(state, "commands.log")).Trim());
            return 0;
        }
    }
}
