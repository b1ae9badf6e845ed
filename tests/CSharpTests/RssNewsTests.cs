/*
 * Tests for the news purge, the single-row delete, the startup reconnect check, the user paths and
 * the bookmark database lookup. Each test runs against its own temporary folder that PHONE_ROOT
 * points at. The constructor creates that folder and clears the two static flags. MakeNews seeds
 * the news database and files inside it, and Left reads back which IDs a table still holds through
 * the shared RssDB instance. Dispose releases that instance before removing the folder.
 */
using System;
using System.Data.SQLite;
using System.Diagnostics;
using System.IO;
using System.Linq;
using PriviZo.Functions.Bookmark;
using PriviZo.Functions.RssNews;
using PriviZo.Functions.RssNews.RssUtility;
using Xunit;

namespace CSharpTests
{
    /// <summary>The news database and the Wi-Fi check on a phone folder (PHONE_ROOT) that each test makes.</summary>
    public class RssNewsTests : IDisposable
    {
        /// <summary>
        /// xUnit builds a new class instance for every test, so the GUID gives each test a separate
        /// phone folder.
        /// </summary>
        private readonly string phone = Path.Combine(Path.GetTempPath(), "rsstest_" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Both tables get this same schema, but MakeNews fills only ID, Title, FullPath,
        /// UpdateDate and IsCollection.
        /// </summary>
        private const string Columns = "ID INTEGER PRIMARY KEY, Title TEXT, Summary TEXT, FullPath TEXT, UpdateDate DATETIME, Type INTEGER, CurrReaded INTEGER, IsCollection BOOLEAN, Star INTEGER, NewsTag TEXT, Source TEXT, Size INTEGER, d1 TEXT, d2 TEXT, d3 TEXT, d4 TEXT, d5 TEXT, d6 TEXT";

        public RssNewsTests()
        {
            Directory.CreateDirectory(phone);
            Environment.SetEnvironmentVariable("PHONE_ROOT", phone);
            // These flags are static and outlive a test, and some tests set them to true, so every
            // test starts with both cleared.
            StaticCheckClass.isDeleteUncheck = false;
            StaticCheckClass.isLoading = false;
        }

        public void Dispose()
        {
            RssDB.Instance.Dispose();
            Environment.SetEnvironmentVariable("PHONE_ROOT", null);
            Directory.Delete(phone, true);
        }

        private string PhonePath(string path)
        {
            // The leading slash is trimmed because Path.Combine returns a rooted second argument
            // unchanged, which would drop the temporary folder.
            return Path.Combine(phone, path.TrimStart('/'));
        }

        /// <summary>News of the ages (days) given, bookmarked or not, each with its file on the phone.</summary>
        private void MakeNews(params Tuple<int, bool>[] news)
        {
            // MakeNews creates the tables, so it can be called only once per test.
            string db = PhonePath("/var/mobile/Library/RssNews2/RssNews.db");
            Directory.CreateDirectory(Path.GetDirectoryName(db));
            using (SQLiteConnection conn = new SQLiteConnection("Data Source=" + db))
            {
                conn.Open();
                new SQLiteCommand("CREATE TABLE NewsInfo (" + Columns + "); CREATE TABLE NewsInfoDel (" + Columns + ");", conn).ExecuteNonQuery();
                for (int i = 0; i < news.Length; i++)
                {
                    // File index i belongs to row ID i + 1, so news0.html is the file of ID 1.
                    string path = "/var/mobile/Library/RssNews2/news" + i + ".html";
                    File.WriteAllText(PhonePath(path), "<html/>");
                    SQLiteCommand insert = new SQLiteCommand("INSERT INTO NewsInfo (ID, Title, FullPath, UpdateDate, IsCollection) VALUES (@id, @title, @path, @date, @kept)", conn);
                    insert.Parameters.AddWithValue("@id", i + 1);
                    insert.Parameters.AddWithValue("@title", "news " + i);
                    insert.Parameters.AddWithValue("@path", path);
                    // Item1 is the age in days, so an age of 20 stores a date twenty days before
                    // now.
                    insert.Parameters.AddWithValue("@date", DateTime.Now.AddDays(-news[i].Item1));
                    // Item2, the bookmark flag, is stored in IsCollection.
                    insert.Parameters.AddWithValue("@kept", news[i].Item2);
                    insert.ExecuteNonQuery();
                }
            }
        }

        private int[] Left(string table)
        {
            RssDB.Instance.Reload(true);
            // TakeWhile stops at the first failed Read, and Select then takes column 0 of the row
            // just read, giving the IDs in order and at most 100 of them.
            using (SQLiteDataReader reader = RssDB.Instance.GetDataReader("SELECT ID FROM " + table + " ORDER BY ID", null, false))
                return Enumerable.Range(0, 100).TakeWhile(i => reader.Read()).Select(i => Convert.ToInt32(reader[0])).ToArray();
        }

        [Fact]
        public void PurgeTakesAwayOldUnbookmarkedNewsAndTheirFilesAndKeepsTheRest()
        {
            // With oldDays at 10, ID 1 (20 days, not bookmarked) is old, ID 2 (2 days) is recent,
            // and ID 3 (20 days, bookmarked) is old but kept.
            MakeNews(Tuple.Create(20, false), Tuple.Create(2, false), Tuple.Create(20, true));
            RssFileManage files = new RssFileManage { oldDays = 10 };
            int finished = 0;
            files.DeleteFinish += () => finished++;
            files.DeleteFilesComplete();
            // One run raises DeleteFinish once, moves only ID 1 into NewsInfoDel and removes only
            // its file.
            Assert.Equal(1, finished);
            Assert.Equal(new[] { 2, 3 }, Left("NewsInfo"));
            Assert.Equal(new[] { 1 }, Left("NewsInfoDel"));
            Assert.False(File.Exists(PhonePath("/var/mobile/Library/RssNews2/news0.html")));
            Assert.True(File.Exists(PhonePath("/var/mobile/Library/RssNews2/news2.html")));
            // With isDeleteUncheck set, a second run also removes the old bookmarked row ID 3,
            // leaving only the recent ID 2.
            StaticCheckClass.isDeleteUncheck = true;
            files.DeleteFilesComplete();
            Assert.Equal(new[] { 2 }, Left("NewsInfo"));
        }

        [Fact]
        public void PurgeLeavesRowAndFileWhenBusyOrWhenTheRowIsNotDeleted()
        {
            MakeNews(Tuple.Create(20, false), Tuple.Create(20, true));
            RssFileManage files = new RssFileManage { oldDays = 10 };
            StaticCheckClass.isDeleteUncheck = true;
            // While isLoading is set, the purge deletes neither the rows nor their files, even
            // with isDeleteUncheck on.
            StaticCheckClass.isLoading = true;
            files.DeleteFilesComplete();
            Assert.Equal(new[] { 1, 2 }, Left("NewsInfo"));
            Assert.True(File.Exists(PhonePath("/var/mobile/Library/RssNews2/news1.html")));
            StaticCheckClass.isLoading = false;
            // The trigger aborts every delete on NewsInfo, so the next run meets a failing delete.
            RssDB.Instance.RunSql("CREATE TRIGGER kept BEFORE DELETE ON NewsInfo BEGIN SELECT RAISE(ABORT, 'kept'); END", null, false);
            files.DeleteFilesComplete();
            // After the failed delete, isLoading is still false and both rows and the old file
            // remain.
            Assert.False(StaticCheckClass.isLoading);
            Assert.Equal(new[] { 1, 2 }, Left("NewsInfo"));
            Assert.True(File.Exists(PhonePath("/var/mobile/Library/RssNews2/news0.html")));
        }

        [Fact]
        public void DeleteNewsInfoCoreAnswersDeletedKeptOrBusy()
        {
            MakeNews(Tuple.Create(1, false), Tuple.Create(1, true));
            RssFileManage files = new RssFileManage();
            // The answers are 1 for a deleted unbookmarked row, 0 for a bookmarked row or an ID
            // that does not exist, and 3 while isLoading is set.
            Assert.Equal(1, files.DeleteNewsInfoCore(1));
            Assert.Equal(0, files.DeleteNewsInfoCore(2));
            Assert.Equal(0, files.DeleteNewsInfoCore(99));
            StaticCheckClass.isLoading = true;
            Assert.Equal(3, files.DeleteNewsInfoCore(2));
            StaticCheckClass.isLoading = false;
            // Only ID 1 is gone, so neither the 0 answers nor the 3 answer deleted anything.
            Assert.Equal(new[] { 2 }, Left("NewsInfo"));
        }

        [Fact]
        public void ReconnectIsAskedOnWifiWhenTheAccessPointIsNotFineAtMostEvery16thCall()
        {
            string state = PhonePath("/.phone");
            Directory.CreateDirectory(state);
            // With network set to "1", a call writes no commands.log.
            File.WriteAllText(Path.Combine(state, "network"), "1");
            StaticCheckClass.CheckStartUpReconnect();
            Assert.False(File.Exists(Path.Combine(state, "commands.log")));
            File.WriteAllText(Path.Combine(state, "network"), "2");
            File.WriteAllText(Path.Combine(state, "wifi-ok"), "false");
            // Twenty calls with network "2" and wifi-ok "false" write exactly one reconnect line.
            for (int i = 0; i < 20; i++) StaticCheckClass.CheckStartUpReconnect();
            Assert.Equal(new[] { "INTERFACE ADAPTER.WIRELESS ALLOWRECONNECT=True" }, File.ReadAllLines(Path.Combine(state, "commands.log")));
        }

        [Fact]
        public void PathsAreTheCurrentUsersAndTheSettingsAreMade()
        {
            // The news folder is a relative path ending in the current user name and a slash.
            Assert.Equal("Applications/internetz/RssNews/" + Environment.UserName + "/", StaticCheckClass.LocalNewsDic);
            Assert.EndsWith(Environment.UserName + "/UserdefinedChannels.xml", StaticCheckClass.LocalUserDefineChannelPath);
            // The Settings type is found by name and read through reflection, and its static
            // Default must not be null.
            Assert.NotNull(typeof(StaticCheckClass).Assembly.GetType("PriviZo.Functions.RssNews.Properties.Settings").GetProperty("Default").GetValue(null));
        }

        [Fact]
        public void BookmarksFindThePhonesDatabaseAndLogSQLitesMessages()
        {
            Directory.CreateDirectory(PhonePath("/var/mobile/Library/Safari"));
            File.WriteAllText(PhonePath("/var/mobile/Library/Safari/Bookmarks.db"), "bookmarks");
            BookMarksDBase bookmarks = new BookMarksDBase();
            // Reading the file at BookmarkDBPath returns the text written above, which shows the
            // path was resolved under PHONE_ROOT.
            Assert.Equal("bookmarks", File.ReadAllText(Forms.Field<string>(bookmarks, "BookmarkDBPath")));
            using (StringWriter log = new StringWriter())
            using (TextWriterTraceListener listener = new TextWriterTraceListener(log))
            {
                // The listener is attached only around the single LogMessage call, and it is
                // flushed before the StringWriter is read.
                Trace.Listeners.Add(listener);
                SQLiteLog.LogMessage(SQLiteErrorCode.Error, "no such table: nowhere");
                Trace.Listeners.Remove(listener);
                listener.Flush();
                Assert.Contains("SQLite Error: no such table: nowhere", log.ToString());
            }
            bookmarks.Dispose();
        }
    }
}
