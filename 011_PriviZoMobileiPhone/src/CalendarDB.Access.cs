/*
 * Keeps a local SQLite copy of the phone's calendar database, opened on first use, and reads and
 * writes calendars, events, repetition rules, alerts and occurrence rows in it. Reads join Event
 * with OccurrenceCache so that each cached occurrence becomes its own entity, with its Recurrence
 * and Alarm rows attached by event_id. Writes go through WriteRecurrence and
 * InsertOccurrenceCache, which keep the cache rows in step with an event's dates and repetition.
 * Changed then passes the local copy to PhoneDatabase.Transfer and raises CalendarUpdated. Dispose
 * drops the connection, so the next access opens it again.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Drawing;
using System.Linq;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// The phone's calendars and events (Calendar, Event, Recurrence, Alarm, OccurrenceCache), in a
    /// local copy of the phone's file that is written back after a change. Times are seconds since
    /// 2001-01-01. Each occurrence of an event has a row in OccurrenceCache.
    /// </summary>
    public sealed partial class CalendarDB
    {
        private const string CalendarFile = "/var/mobile/Library/Calendar/Calendar.sqlitedb";

        /// <summary>The most that a repetition without an end is worked out ahead.</summary>
        private const int ForeverYears = 2;

        /// <summary>
        /// Opens the copy only on first use and reuses it after that. The CREATE TABLE IF NOT
        /// EXISTS statements leave existing tables as they are and add only the ones a copy lacks,
        /// so the later SELECT, INSERT and DELETE statements find every table they name.
        /// </summary>
        private SQLiteConnection Connection
        {
            get
            {
                if (calendarConn != null) return calendarConn;
                calendarConn = PhoneDatabase.Open(this, CalendarFile, ref mstrCalendarTempDB, DataTransfer);
                using (SQLiteCommand cmd = PhoneDatabase.Command(calendarConn,
                    "CREATE TABLE IF NOT EXISTS Calendar (ROWID INTEGER PRIMARY KEY AUTOINCREMENT, title TEXT, flags INTEGER, color TEXT, " +
                        "color_is_display INTEGER, store_id INTEGER, hidden INTEGER);" +
                    "CREATE TABLE IF NOT EXISTS Event (ROWID INTEGER PRIMARY KEY AUTOINCREMENT, summary TEXT, location TEXT, description TEXT, " +
                        "start_date REAL, start_tz TEXT, end_date REAL, all_day INTEGER, calendar_id INTEGER, orig_event_id INTEGER, " +
                        "orig_start_date REAL);" +
                    "CREATE TABLE IF NOT EXISTS Recurrence (ROWID INTEGER PRIMARY KEY, frequency INTEGER, interval INTEGER, week_start INTEGER, " +
                        "count INTEGER, cached_end_date REAL, specifier TEXT, by_month_months INTEGER, event_id INTEGER);" +
                    "CREATE TABLE IF NOT EXISTS Alarm (ROWID INTEGER PRIMARY KEY, trigger INTEGER, event_id INTEGER);" +
                    "CREATE TABLE IF NOT EXISTS OccurrenceCache (day REAL, event_id INTEGER, calendar_id INTEGER, store_id INTEGER, " +
                        "occurrence_date REAL, occurrence_start_date REAL, occurrence_end_date REAL);"))
                    cmd.ExecuteNonQuery();
                return calendarConn;
            }
        }

        private static double Seconds(DateTime time)
        {
            return (time - PhoneDatabase.Epoch).TotalSeconds;
        }

        /// <summary>
        /// Null and DBNull both come back as DateTime.MinValue, which the repetition code treats as
        /// no end date. WriteRecurrence writes such a date as NULL, so the value survives a write
        /// and a read.
        /// </summary>
        private static DateTime Time(object seconds)
        {
            return seconds == null || seconds is DBNull ? DateTime.MinValue : PhoneDatabase.Epoch.AddSeconds(Convert.ToDouble(seconds));
        }

        /// <summary>
        /// Called at the end of ImportFromDto and EditCalendarEvent, once all their rows are
        /// written, so the transfer and CalendarUpdated listeners see the finished change.
        /// </summary>
        private void Changed()
        {
            PhoneDatabase.Transfer(this, CalendarFile, mstrCalendarTempDB, false, DataTransfer);
            CalendarUpdated?.Invoke(this, EventArgs.Empty);
        }

        private DataTable GetEvents(string sql)
        {
            return PhoneDatabase.Query(Connection, sql);
        }

        /// <summary>
        /// Returns true when at least one row was affected; the statement runs inside the caller's
        /// transaction.
        /// </summary>
        private bool InsertEvent(string sql, SQLiteTransaction tran)
        {
            using (SQLiteCommand cmd = new SQLiteCommand(sql, Connection, tran)) return cmd.ExecuteNonQuery() > 0;
        }

        private List<CalendarEntity> SelectCalendarSimpleList(string sql)
        {
            // Null columns get defaults: store_id 0, hidden and color_is_display false, and color
            // white. A present color is parsed as an HTML color string such as #FF0000.
            return PhoneDatabase.Query(Connection, sql).Rows.Cast<DataRow>().Select(row => new CalendarEntity
            {
                ID = Convert.ToInt32(row["ROWID"]), Title = row["title"].ToString(), StoreID = row["store_id"] is DBNull ? 0 : Convert.ToInt32(row["store_id"]),
                Hidden = !(row["hidden"] is DBNull) && Convert.ToInt32(row["hidden"]) != 0, ColorDisplay = !(row["color_is_display"] is DBNull) && Convert.ToInt32(row["color_is_display"]) != 0,
                Color = row["color"] is DBNull ? Color.White : ColorTranslator.FromHtml(row["color"].ToString())
            }).ToList();
        }

        private List<CalendarEntity> SelectCalendarList(string sql)
        {
            List<CalendarEntity> calendars = SelectCalendarSimpleList(sql);
            // All events are loaded once and shared out by CalendarID, so a calendar with no
            // matching events gets nothing added.
            List<CalendarEventEntity> events = GetEventList();
            foreach (CalendarEntity calendar in calendars) calendar.EventList.AddRange(events.Where(e => e.CalendarID == calendar.ID));
            return calendars;
        }

        /// <summary>
        /// The events of the query, each with its repetition and alert; where the query carries an
        /// occurrence (OccurrenceCache's columns), OccurrenceDay is that occurrence's day.
        /// </summary>
        private List<CalendarEventEntity> SelectEventList(string sql, params object[] values)
        {
            DataTable events = PhoneDatabase.Query(Connection, sql, values);
            // The repetition and alert rows for every event are read up front and keyed by
            // event_id. Where an event has several rows, only the first is kept.
            Dictionary<long, DataRow> rules = PhoneDatabase.Query(Connection, "SELECT * FROM Recurrence").Rows.Cast<DataRow>()
                .GroupBy(r => Convert.ToInt64(r["event_id"])).ToDictionary(g => g.Key, g => g.First());
            Dictionary<long, long> alarms = PhoneDatabase.Query(Connection, "SELECT event_id, trigger FROM Alarm").Rows.Cast<DataRow>()
                .GroupBy(r => Convert.ToInt64(r["event_id"])).ToDictionary(g => g.Key, g => Convert.ToInt64(g.First()["trigger"]));
            List<CalendarEventEntity> list = new List<CalendarEventEntity>();
            foreach (DataRow row in events.Rows)
            {
                long id = Convert.ToInt64(row["ROWID"]);
                CalendarEventEntity entity = new CalendarEventEntity
                {
                    ID = (int)id, Name = row["summary"].ToString(), Location = row["location"].ToString(), Description = row["description"].ToString(),
                    Start = Time(row["start_date"]), End = Time(row["end_date"]), TimeZone = row["start_tz"] is DBNull ? "_float" : row["start_tz"].ToString(),
                    IsAllDay = !(row["all_day"] is DBNull) && Convert.ToInt32(row["all_day"]) != 0, CalendarID = row["calendar_id"] is DBNull ? 0 : Convert.ToInt32(row["calendar_id"]),
                    OrigEventID = row["orig_event_id"] is DBNull ? 0 : Convert.ToInt32(row["orig_event_id"]),
                        OrigStartDate = row["orig_start_date"] is DBNull ? 0 : Convert.ToInt64(row["orig_start_date"])
                };
                // Without an occurrence_start_date column, or for an event with no cache row,
                // OccurrenceDay falls back to the event's own start day.
                entity.OccurrenceDay = events.Columns.Contains("occurrence_start_date") && !(row["occurrence_start_date"] is DBNull) ? Time(row["occurrence_start_date"]).Date : entity.Start.Date;
                DataRow rule;
                if (rules.TryGetValue(id, out rule))
                {
                    // The rule is packed as frequency * 10 + interval. Frequency 3 with interval 2
                    // gives 32, which WriteRecurrence splits back with / 10 and % 10.
                    entity.Repeat = (RepeatTypes)(Convert.ToInt32(rule["frequency"]) * 10 + Convert.ToInt32(rule["interval"]));
                    entity.RepeatCount = rule["count"] is DBNull ? 0 : Convert.ToInt32(rule["count"]);
                    entity.EndRepeatDate = Time(rule["cached_end_date"]);
                    // Count 0 together with a NULL cached_end_date marks an endless repetition,
                    // the same case that InsertOccurrenceCache cuts off at ForeverYears.
                    entity.RepeatForever = entity.RepeatCount == 0 && entity.EndRepeatDate == DateTime.MinValue;
                    entity.WeekStart = rule["week_start"] is DBNull ? 1 : Convert.ToInt32(rule["week_start"]);
                    entity.Specifier = rule["specifier"].ToString();
                    entity.By_month_months = rule["by_month_months"] is DBNull ? 0 : Convert.ToInt32(rule["by_month_months"]);
                }
                long trigger;
                if (alarms.TryGetValue(id, out trigger))
                {
                    entity.Alert = true;
                    // trigger is negated and divided by 60, so -900 becomes an AlertBefore of 15;
                    // integer division drops any remainder.
                    entity.AlertBefore = (int)(-trigger / 60);
                }
                list.Add(entity);
            }
            return list;
        }

        /// <summary>
        /// The occurrences that fall in the days from start to end (of the calendar, -1 for all),
        /// earliest first; condition, where given, is a further SQL condition on the event (e).
        /// </summary>
        private List<CalendarEventEntity> GetEventList(int calendarID, DateTime start, DateTime end, string condition)
        {
            // The LEFT JOIN gives one row per cached occurrence, and COALESCE falls back to the
            // event's own dates when it has none. The range is half-open on whole days: with start
            // and end both 5 March, a row matches if it starts before 6 March 00:00 and ends at or
            // after 5 March 00:00. A negative calendarID skips the calendar filter, and condition
            // is pasted into the SQL as it is.
            string sql = "SELECT e.*, o.occurrence_start_date FROM Event e LEFT JOIN OccurrenceCache o ON o.event_id = e.ROWID " +
                "WHERE COALESCE(o.occurrence_start_date, e.start_date) < @p0 AND COALESCE(o.occurrence_end_date, e.end_date) >= @p1 AND (@p2 < 0 OR e.calendar_id = @p2)" +
                (string.IsNullOrEmpty(condition) ? "" : " AND (" + condition + ")") + " ORDER BY COALESCE(o.occurrence_start_date, e.start_date)";
            return SelectEventList(sql, Seconds(end.Date.AddDays(1)), Seconds(start.Date), calendarID);
        }

        private List<CalendarEventEntity> GetEventListInterDay(int calendarID, List<DateTime> lstDate)
        {
            // Each day is queried on its own, and rows with the same event ID and OccurrenceDay
            // are then collapsed. An occurrence found on several of the given days, or a day
            // listed twice, therefore yields one entity.
            return lstDate.SelectMany(day => GetEventList(calendarID, day, day, string.Empty))
                .GroupBy(e => new { e.ID, e.OccurrenceDay }).Select(g => g.First()).ToList();
        }

        /// <summary>
        /// Works the event's occurrences out of its repetition (every day, week, two weeks, month or
        /// year; up to its end date or count, or for ForeverYears where it repeats for ever) and
        /// keeps one OccurrenceCache row each; clearFirst drops the event's old rows.
        /// </summary>
        private void InsertOccurrenceCache(CalendarEventEntity eEntity, bool clearFirst)
        {
            // Without clearFirst, rows already cached for the event stay, and the new ones are
            // added beside them.
            if (clearFirst)
                using (SQLiteCommand cmd = PhoneDatabase.Command(Connection, "DELETE FROM OccurrenceCache WHERE event_id = @p0", eEntity.ID)) cmd.ExecuteNonQuery();
            TimeSpan length = eEntity.End - eEntity.Start;
            // unit and interval come from the frequency * 10 + interval packing; an interval of 0
            // is taken as 1.
            int unit = (int)eEntity.Repeat / 10, interval = Math.Max(1, (int)eEntity.Repeat % 10);
            // An endless rule, or one with no end date, is cut off ForeverYears after the first
            // start.
            DateTime last = eEntity.RepeatForever || eEntity.EndRepeatDate == DateTime.MinValue ? eEntity.Start.AddYears(ForeverYears) : eEntity.EndRepeatDate;
            DateTime occurrence = eEntity.Start;
            // The loop stops at the first occurrence after last, or, when a count is set, once
            // RepeatCount rows are written; with no count, only the date limit applies. Weekly
            // from 1 January with count 3 writes 1, 8 and 15 January.
            for (int n = 0; occurrence <= last && (eEntity.RepeatCount <= 0 || n < eEntity.RepeatCount); n++)
            {
                using (SQLiteCommand cmd = PhoneDatabase.Command(Connection, "INSERT INTO OccurrenceCache (day, event_id, calendar_id, store_id, " +
                    "occurrence_date, occurrence_start_date, occurrence_end_date) VALUES (@p0, @p1, @p2, 1, @p3, @p3, @p4)",
                    Seconds(occurrence.Date), eEntity.ID, eEntity.CalendarID, Seconds(occurrence), Seconds(occurrence + length)))
                    cmd.ExecuteNonQuery();
                // Unit 0, as for an event without repetition, writes only the first occurrence.
                if (unit == 0) break;
                // Each next date is reckoned from Start, not from the previous occurrence, so
                // month steps do not drift: 31 January plus one month gives the last day of
                // February, and plus two months gives 31 March. Any unit above 3 steps in years.
                occurrence = unit == 1 ? eEntity.Start.AddDays((n + 1) * interval) : unit == 2 ? eEntity.Start.AddDays(7 * (n + 1) * interval)
                    : unit == 3 ? eEntity.Start.AddMonths((n + 1) * interval) : eEntity.Start.AddYears((n + 1) * interval);
            }
        }

        /// <summary>Writes the event's repetition (none for RepeatTypes.None).</summary>
        private void WriteRecurrence(CalendarEventEntity eEntity)
        {
            // The old rule is removed first, so this method leaves at most one rule per event, and
            // RepeatTypes.None only clears it.
            using (SQLiteCommand cmd = PhoneDatabase.Command(Connection, "DELETE FROM Recurrence WHERE event_id = @p0", eEntity.ID)) cmd.ExecuteNonQuery();
            if (eEntity.Repeat == RepeatTypes.None) return;
            // An endless rule stores NULL in cached_end_date, which SelectEventList reads back as
            // DateTime.MinValue.
            object end = eEntity.RepeatForever || eEntity.EndRepeatDate == DateTime.MinValue ? null : (object)Seconds(eEntity.EndRepeatDate);
            using (SQLiteCommand cmd = PhoneDatabase.Command(Connection, "INSERT INTO Recurrence (frequency, interval, week_start, count, " +
                "cached_end_date, specifier, by_month_months, event_id) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
                (int)eEntity.Repeat / 10, (int)eEntity.Repeat % 10, eEntity.WeekStart, eEntity.RepeatCount, end, eEntity.Specifier, eEntity.By_month_months, eEntity.ID))
                cmd.ExecuteNonQuery();
        }

        /// <summary>
        /// Adds the entries to the calendar (its first where calendarId is 0, made where there is
        /// none), each with its occurrence; progress goes to ImportCalendar.
        /// </summary>
        private void ImportFromDto(List<CalendarDTO> list, int calendarId)
        {
            // Any calendarId of 0 or below picks the first calendar. When there is none, a
            // calendar titled Calendar with store_id 1 is made, and the list is read again to get
            // its ID.
            if (calendarId <= 0)
            {
                List<CalendarEntity> calendars = GetCalendarSimpleList();
                if (calendars.Count == 0)
                    using (SQLiteCommand cmd = PhoneDatabase.Command(Connection, "INSERT INTO Calendar (title, store_id) VALUES (@p0, 1)", "Calendar")) cmd.ExecuteNonQuery();
                calendarId = GetCalendarSimpleList()[0].ID;
            }
            for (int i = 0; i < list.Count; i++)
            {
                CalendarDTO dto = list[i];
                // A missing start becomes now and a missing end becomes the start, which gives a
                // zero-length event.
                DateTime start = dto.StartDate ?? DateTime.Now, end = dto.EndDate ?? start;
                // last_insert_rowid returns the new row's ID in the same command; it is stored in
                // dto.Rowid and used for the event's occurrence row.
                using (SQLiteCommand cmd = PhoneDatabase.Command(Connection, "INSERT INTO Event (summary, location, description, start_date, " +
                    "start_tz, end_date, all_day, calendar_id) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7); SELECT last_insert_rowid()",
                    dto.Summary, dto.Location, dto.Description, Seconds(start), dto.StartTimeZone, Seconds(end), dto.IsAllDay ? 1 : 0, calendarId))
                    dto.Rowid = Convert.ToInt32(cmd.ExecuteScalar());
                InsertOccurrenceCache(new CalendarEventEntity { ID = dto.Rowid, Start = start, End = end, CalendarID = calendarId });
                // Progress counts from 1, so the last entry reports list.Count of list.Count.
                ImportCalendar?.Invoke(this, new ImOrExportEventArgs(i + 1, list.Count, dto.Summary, false));
            }
            Changed();
        }

        /// <summary>
        /// Writes the event back with its repetition and occurrences. Where onlyThisOccurrence says
        /// so, only the occurrence on that date changes: it becomes an event of its own (its
        /// OrigEventID and OrigStartDate name the event it came from).
        /// </summary>
        private bool EditCalendarEvent(CalendarEventEntity eEntity, DateTime date, bool onlyThisOccurrence)
        {
            // This path leaves the original event and its rule as they are and removes only that
            // day's cache row. The day is matched on Seconds(date.Date), the same value
            // InsertOccurrenceCache writes into day.
            if (onlyThisOccurrence)
            {
                using (SQLiteCommand cmd = PhoneDatabase.Command(Connection, "DELETE FROM OccurrenceCache WHERE event_id = @p0 AND day = @p1", eEntity.ID, Seconds(date.Date))) cmd.ExecuteNonQuery();
                CalendarEventEntity copy = new CalendarEventEntity
                {
                    Name = eEntity.Name, Location = eEntity.Location, Description = eEntity.Description, Start = eEntity.Start, End = eEntity.End,
                    TimeZone = eEntity.TimeZone, IsAllDay = eEntity.IsAllDay, CalendarID = eEntity.CalendarID, OrigEventID = eEntity.ID, OrigStartDate = (long)Seconds(date)
                };
                using (SQLiteCommand cmd = PhoneDatabase.Command(Connection, "INSERT INTO Event (summary, location, description, start_date, " +
                    "start_tz, end_date, all_day, calendar_id, orig_event_id, orig_start_date) VALUES " +
                    "(@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9); SELECT last_insert_rowid()",
                    copy.Name, copy.Location, copy.Description, Seconds(copy.Start), copy.TimeZone, Seconds(copy.End), copy.IsAllDay ? 1 : 0, copy.CalendarID, copy.OrigEventID, copy.OrigStartDate))
                    copy.ID = Convert.ToInt32(cmd.ExecuteScalar());
                // With no repetition, the new event gets exactly one cache row.
                copy.Repeat = RepeatTypes.None;
                InsertOccurrenceCache(copy, true);
                Changed();
                return true;
            }
            // When no row has the given ID, the method returns false before touching the rule or
            // the cache, and Changed is not called.
            using (SQLiteCommand cmd = PhoneDatabase.Command(Connection, "UPDATE Event SET summary = @p0, location = @p1, description = @p2, " +
                "start_date = @p3, start_tz = @p4, end_date = @p5, all_day = @p6, calendar_id = @p7 WHERE ROWID = @p8",
                eEntity.Name, eEntity.Location, eEntity.Description, Seconds(eEntity.Start), eEntity.TimeZone, Seconds(eEntity.End), eEntity.IsAllDay ? 1 : 0, eEntity.CalendarID, eEntity.ID))
                if (cmd.ExecuteNonQuery() == 0) return false;
            // The rule is rewritten before the cache is rebuilt, and the cache is cleared first,
            // so occurrences from the old dates do not remain.
            WriteRecurrence(eEntity);
            InsertOccurrenceCache(eEntity, true);
            Changed();
            return true;
        }

        public void Dispose()
        {
            // The field is cleared so that a later use of Connection opens the database again.
            calendarConn?.Dispose();
            calendarConn = null;
        }
    }
}
