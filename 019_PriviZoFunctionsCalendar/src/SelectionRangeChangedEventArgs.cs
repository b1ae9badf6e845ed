using System;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Provide data for event that is changed <see cref="ndMonthCalendar.SelectionRange">ndMonthCalendar.SelectionRange</see> property.
    /// </summary>
    public class SelectionRangeChangedEventArgs : EventArgs
    {
        private DateTime start;
        /// <summary>
        /// Gets or sets new start selected date.
        /// </summary>
        public DateTime Start
        {
            get { return start; }
            set { start = value; }
        }

        private DateTime end;
        /// <summary>
        /// Gets or sets new end selected date.
        /// </summary>
        public DateTime End
        {
            get { return end; }
            set { end = value; }
        }

        public SelectionRangeChangedEventArgs() { }
        public SelectionRangeChangedEventArgs(DateTime start, DateTime end)
        {
            this.start = start;
            this.end = end;
        }
    }
}
