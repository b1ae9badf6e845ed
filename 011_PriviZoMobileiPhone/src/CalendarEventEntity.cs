/*
 * Serializable data holder for one calendar event: name, place, text, start and end, time zone,
 * all-day flag, repeat settings, alert settings and the original event fields. Every property is a
 * plain get/set over a private field with no checks, so any value is stored as given, including an
 * End earlier than Start.
 */
using System;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// With [Serializable], binary serialization stores the private field names, so renaming a
    /// field breaks reading data saved before the rename.
    /// </summary>
    [Serializable]
    public class CalendarEventEntity
    {
        /// <summary>
        /// Non-default starting values are: TimeZone "_float", ID and WeekStart 1, and AlertBefore
        /// and ReAlertBefore -1. Every other field starts at its type default (null, false, 0 or
        /// DateTime.MinValue).
        /// </summary>
        private string timeZone = "_float";

        /// <summary>
        /// ID is backed by rowid, so a new entity reports ID 1 until one is assigned.
        /// </summary>
        private int rowid = 1;
        public int ID
        {
            get { return rowid; }
            set { rowid = value; }
        }

        private string summary;
        public string Name
        {
            get { return summary; }
            set { summary = value; }
        }

        private string location;
        public string Location
        {
            get { return location; }
            set { location = value; }
        }

        private string description;
        public string Description
        {
            get { return description; }
            set { description = value; }
        }

        /// <summary>
        /// Start and End are DateTime while OrigStartDate is a long, so moving a value between them
        /// needs an explicit conversion.
        /// </summary>
        private DateTime start;
        public DateTime Start
        {
            get { return start; }
            set { start = value; }
        }

        private DateTime end;
        public DateTime End
        {
            get { return end; }
            set { end = value; }
        }

        public string TimeZone
        {
            get { return timeZone; }
            set { timeZone = value; }
        }

        private bool all_day;
        public bool IsAllDay
        {
            get { return all_day; }
            set { all_day = value; }
        }

        private DateTime occurrenceDay;
        public DateTime OccurrenceDay
        {
            get { return occurrenceDay; }
            set { occurrenceDay = value; }
        }

        private int calendarID;
        public int CalendarID
        {
            get { return calendarID; }
            set { calendarID = value; }
        }

        /// <summary>
        /// Repeat, RepeatForever, EndRepeatDate, WeekStart, RepeatCount, Specifier and
        /// By_month_months are stored independently, and nothing here keeps them consistent with
        /// each other.
        /// </summary>
        private RepeatTypes repeat;
        public RepeatTypes Repeat
        {
            get { return repeat; }
            set { repeat = value; }
        }

        private bool repeatForever;
        public bool RepeatForever
        {
            get { return repeatForever; }
            set { repeatForever = value; }
        }

        private DateTime endRepeatDate;
        public DateTime EndRepeatDate
        {
            get { return endRepeatDate; }
            set { endRepeatDate = value; }
        }

        private int weekStart = 1;
        public int WeekStart
        {
            get { return weekStart; }
            set { weekStart = value; }
        }

        private int repeatCount;
        public int RepeatCount
        {
            get { return repeatCount; }
            set { repeatCount = value; }
        }

        private string specifier;
        public string Specifier
        {
            get { return specifier; }
            set { specifier = value; }
        }

        private int by_month_months;
        public int By_month_months
        {
            get { return by_month_months; }
            set { by_month_months = value; }
        }

        private bool alert;
        public bool Alert
        {
            get { return alert; }
            set { alert = value; }
        }

        private int alertBefore = -1;
        public int AlertBefore
        {
            get { return alertBefore; }
            set { alertBefore = value; }
        }

        private int reAlertBefore = -1;
        public int ReAlertBefore
        {
            get { return reAlertBefore; }
            set { reAlertBefore = value; }
        }

        private int orig_event_id;
        public int OrigEventID
        {
            get { return orig_event_id; }
            set { orig_event_id = value; }
        }

        private long orig_start_date;
        public long OrigStartDate
        {
            get { return orig_start_date; }
            set { orig_start_date = value; }
        }

    }
}
