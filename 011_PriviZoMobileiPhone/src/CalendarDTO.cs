/*
 * A serializable data holder for one calendar event: a row id, summary, location, description,
 * optional start and end times, a start time zone name and an all-day flag. Each property reads
 * and writes its backing field directly, with no checks or conversions, so callers fill and read
 * an instance field by field.
 */
using System;

namespace PriviZo.Mobile.iPhone
{
    [Serializable]
    public class CalendarDTO
    {
        private int rowid;
        private string summary;
        private string location;
        private string description;
        /// <summary>
        /// Nullable, so an event can carry no start time; end_date works the same way.
        /// </summary>
        private DateTime? start_date;
        /// <summary>
        /// Starts as "_float" rather than null, so a new instance always has a time zone string.
        /// </summary>
        private string start_tz = "_float";
        private DateTime? end_date;
        private bool all_day;

        public int Rowid
        {
            get { return rowid; }
            set { rowid = value; }
        }

        public string Summary
        {
            get { return summary; }
            set { summary = value; }
        }

        public string Location
        {
            get { return location; }
            set { location = value; }
        }

        public string Description
        {
            get { return description; }
            set { description = value; }
        }

        public DateTime? StartDate
        {
            get { return start_date; }
            set { start_date = value; }
        }

        public string StartTimeZone
        {
            get { return start_tz; }
            set { start_tz = value; }
        }

        public DateTime? EndDate
        {
            get { return end_date; }
            set { end_date = value; }
        }

        public bool IsAllDay
        {
            get { return all_day; }
            set { all_day = value; }
        }

        /// <summary>
        /// Leaves every field at its default value, except start_tz.
        /// </summary>
        public CalendarDTO()
        {
        }
    }
}
