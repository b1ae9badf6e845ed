/*
 * Checks the phone database readers against SQLite files written with the phone's own paths under
 * a temp folder that PHONE_ROOT points at during each test. Calendar entries are imported from
 * DTOs, edited into a weekly repeat and queried by day, range and calendar. They are then read
 * back through a new instance to show they persist. Call history and messages are read from
 * hand-built tables. The last test exercises SQLiteOperator's row insert and column helpers on an
 * in-memory database and a DataTable.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using PriviZo.Mobile.iPhone;
using Xunit;

namespace CSharpTests
{
    /// <summary>The calendar, the call history and the messages, on a phone folder (PHONE_ROOT) that each test makes.</summary>
    public class PhoneDatabasesTests : IDisposable
    {
        private readonly string phone = Path.Combine(Path.GetTempPath(), "dbtest_" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Shared log of raised events in the order they fire; each test asserts on the whole list.
        /// </summary>
        private readonly List<string> events = new List<string>();

        public PhoneDatabasesTests()
        {
            Directory.CreateDirectory(phone);
            // PHONE_ROOT is process-wide state, so it is set here and cleared in Dispose, keeping
            // one test's folder from reaching the next.
            Environment.SetEnvironmentVariable("PHONE_ROOT", phone);
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("PHONE_ROOT", null);
            Directory.Delete(phone, true);
        }

        /// <summary>Makes a database of the phone with the SQL.</summary>
        private void PhoneFile(string phonePath, string sql)
        {
            // Trimming the leading '/' makes the phone path relative, so Path.Combine keeps it
            // under the root; a rooted second argument would make Combine return it unchanged.
            string file = Path.Combine(phone, phonePath.TrimStart('/'));
            Directory.CreateDirectory(Path.GetDirectoryName(file));
            // SQLite creates the file on Open, and the several statements in the SQL run in one
            // ExecuteNonQuery.
            using (SQLiteConnection conn = new SQLiteConnection("Data Source=" + file))
            using (SQLiteCommand cmd = new SQLiteCommand(sql, conn))
            {
                conn.Open();
                cmd.ExecuteNonQuery();
            }
        }

        [Fact]
        public void CalendarImportsEntriesAndListsTheirOccurrencesByDayRangeAndCalendar()
        {
            DateTime day = new DateTime(2026, 3, 2, 9, 0, 0);
            using (CalendarDB calendar = new CalendarDB())
            {
                calendar.CalendarUpdated += (s, e) => events.Add("CalendarUpdated");
                calendar.ImportCalendar += (s, e) => events.Add("ImportCalendar " + e.Current + "/" + e.Total);
                // Each imported DTO raises one ImportCalendar with a running count, then one
                // CalendarUpdated follows the whole batch.
                calendar.ImportFromDto(new List<CalendarDTO>
                {
                    new CalendarDTO { Summary = "Stand-up", StartDate = day, EndDate = day.AddMinutes(15) },
                    new CalendarDTO { Summary = "Review", Location = "Room 2", StartDate = day.AddDays(3), EndDate = day.AddDays(3).AddHours(1) }
                });
                Assert.Equal(new[] { "ImportCalendar 1/2", "ImportCalendar 2/2", "CalendarUpdated" }, events);
                Assert.Equal(2, calendar.GetEvents().Rows.Count);
                // Both entries land in one calendar, whose EventList is expected with Review
                // first.
                CalendarEntity only = calendar.GetCalendarList().Single();
                Assert.Equal(new[] { "Review", "Stand-up" }, only.EventList.Select(e => e.Name));
                Assert.Equal(only.ID, calendar.GetCalendarSimpleList().Single().ID);

                CalendarEventEntity standUp = calendar.GetEventList(day).Single();
                Assert.Equal("Stand-up", standUp.Name);
                // Turns the single stand-up into a weekly entry with a repeat count of three.
                standUp.Repeat = RepeatTypes.EveryWeek;
                standUp.RepeatCount = 3;
                Assert.True(calendar.EditCalendarEvent(standUp));
                // Worked through: the stand-up on day 2 repeats weekly to days 9 and 16, and the
                // Review falls on day 5 (day plus 3). A 30-day range therefore lists 2, 5, 9, 16
                // in day order.
                Assert.Equal(new[] { 2, 5, 9, 16 }, calendar.GetEventList(day, day.AddDays(30)).Select(e => e.OccurrenceDay.Day));
                // The occurrence two weeks on (day 16) comes back as an entity still carrying the
                // weekly repeat.
                Assert.Equal(RepeatTypes.EveryWeek, calendar.GetEventList(day.AddDays(14)).Single().Repeat);
                // Filtering by the calendar's id gives the same four occurrences; an id with no
                // calendar gives none.
                Assert.Equal(4, calendar.GetEventList(only.ID, day, day.AddDays(30)).Count);
                Assert.Empty(calendar.GetEventList(only.ID + 1, day, day.AddDays(30)));
                // Day 9 holds a stand-up occurrence and day 5 the Review; the expected names
                // follow the order in which the days were passed.
                Assert.Equal(new[] { "Stand-up", "Review" }, calendar.GetEventListInterDay(new List<DateTime> { day.AddDays(7), day.AddDays(3) }).Select(e => e.Name));
                // Days 3 to 4 hold no occurrence.
                Assert.Empty(calendar.GetEventList(day.AddDays(1), day.AddDays(2)));
                // All four occurrences, whereas the no-argument GetEventList below counts the two
                // stored entries.
                Assert.Equal(4, calendar.GetAllEventList().Count);
            }
            // A new instance still finds both entries after the first was disposed.
            using (CalendarDB again = new CalendarDB()) Assert.Equal(2, again.GetEventList().Count);
        }

        [Fact]
        public void CallHistoryGivesThePhonesCalls()
        {
            // Two call rows that differ in address, date, duration and flags, at the path the
            // reader looks for under PHONE_ROOT.
            PhoneFile("/var/wireless/Library/CallHistory/call_history.db",
                "CREATE TABLE call (ROWID INTEGER PRIMARY KEY, address TEXT, date INTEGER, duration INTEGER, flags INTEGER, id INTEGER);" +
                "INSERT INTO call (address, date, duration, flags, id) VALUES ('+4420', 1700000000, 65, 4, -1), ('555', 1700000100, 0, 5, -1);");
            using (CallHistoryDB calls = new CallHistoryDB())
            {
                // DataTransfer names the database file the reader takes from the phone; here it
                // fires once.
                calls.DataTransfer += (s, e) => events.Add("DataTransfer " + Path.GetFileName(e.File));
                DataTable table = calls.GetCalls();
                Assert.Equal(new object[] { "+4420", "555" }, table.Rows.Cast<DataRow>().Select(r => r["address"]));
                // SQLite INTEGER columns come back as Int64, hence 65L.
                Assert.Equal(65L, table.Rows[0]["duration"]);
                Assert.Equal(new[] { "DataTransfer call_history.db" }, events);
            }
        }

        [Fact]
        public void MessagesAreReadByAddressWithTheirPartsAndTheirRepairsAreFound()
        {
            // Three messages in one group, plus two pieces belonging to message 3, the 'pic' one.
            PhoneFile("/var/mobile/Library/SMS/sms.db",
                "CREATE TABLE message (ROWID INTEGER PRIMARY KEY, address TEXT, date INTEGER, text TEXT, flags INTEGER, group_id INTEGER);" +
                "CREATE TABLE msg_group (ROWID INTEGER PRIMARY KEY, unread_count INTEGER);" +
                "CREATE TABLE msg_pieces (ROWID INTEGER PRIMARY KEY, message_id INTEGER, part_id INTEGER, content_loc TEXT);" +
                "INSERT INTO msg_group VALUES (1, 0);" +
                "INSERT INTO message (address, date, text, flags, group_id) VALUES ('555', 1, 'hi', 3, 1), ('556', 2, 'new', 0, 1), ('555', 3, 'pic', 2, 1);" +
                "INSERT INTO msg_pieces (message_id, part_id, content_loc) VALUES (3, 1, '03/3/1.jpg'), (3, 2, '03/3/2.jpg');");
            // Only the first piece's file is written, so the second piece's row points at nothing.
            Directory.CreateDirectory(Path.Combine(phone, "var/mobile/Library/SMS/Parts/03/3"));
            File.WriteAllText(Path.Combine(phone, "var/mobile/Library/SMS/Parts/03/3/1.jpg"), "jpeg");
            using (SmsDB sms = new SmsDB())
            {
                // Newest date first: dates 3, 2, 1.
                Assert.Equal(new object[] { "pic", "new", "hi" }, sms.GetMessages().Rows.Cast<DataRow>().Select(r => r["text"]));
                // Only address 555's two messages, still newest first.
                Assert.Equal(new object[] { "pic", "hi" }, sms.GetMsgListAddress(new List<string> { "555" }).Rows.Cast<DataRow>().Select(r => r["text"]));
                // For these rows a count repair is expected and a group repair is not.
                Assert.True(sms.NeedRepairCount);
                Assert.False(sms.NeedRepairGroup);
                // Message 3, part 1 resolves to the file written under SMS/Parts.
                string part = sms.GetPartFileByID("3", "1");
                Assert.Equal("jpeg", File.ReadAllText(part));
                // An empty string comes back, not an exception, both when the piece row exists but
                // its file does not and when no row matches.
                Assert.Equal("", sms.GetPartFileByID("3", "2"));
                Assert.Equal("", sms.GetPartFileByID("9", "1"));
            }
        }

        [Fact]
        public void SQLiteOperatorInsertsARowsFieldsAndGivesATableMissingFields()
        {
            DataTable table = new DataTable();
            table.Columns.Add("name", typeof(string));
            table.Columns.Add("start", typeof(DateTime));
            table.Rows.Add("Ada", new DateTime(2001, 1, 1, 8, 1, 0));
            using (SQLiteConnection conn = new SQLiteConnection("Data Source=:memory:"))
            {
                conn.Open();
                new SQLiteCommand("CREATE TABLE t (name TEXT, start REAL)", conn).ExecuteNonQuery();
                // The field list names a third field, "missing", that neither the DataTable nor
                // table t has; the insert still succeeds with the two that exist.
                Assert.True(SQLiteOperator.InsertExecuteNonQuery(new List<InsertParameter> { new InsertParameter("name,start,missing", "t", table.Columns) }, table.Columns, table.Rows[0], conn));
                // The DateTime value goes into the REAL column as a number and reads back as 60.0.
                Assert.Equal(60.0, new SQLiteCommand("SELECT start FROM t WHERE name = 'Ada'", conn).ExecuteScalar());
            }
            // Adds an int column "count" holding 7 in every existing row.
            SQLiteOperator.CheckField(7, table, "count", typeof(int));
            // Adds "copy" filled from column index 0, so the row's name appears again.
            SQLiteOperator.CheckField(table, "copy", typeof(string), 0);
            Assert.Equal(7, table.Rows[0]["count"]);
            Assert.Equal("Ada", table.Rows[0]["copy"]);
        }
    }
}
