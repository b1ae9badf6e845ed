using System;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Provide data for event that is raised when 
    /// <see cref="ndMonthCalendar.DisplayDays">ndMonthCalendar.DisplayDays</see> property is changing.
    /// </summary>
    public class DisplayDaysChangedEventArgs : EventArgs
    {
        private int oldDisplayDays;
        /// <summary>
        /// Gets old displaying days.
        /// </summary>
        public int OldDisplayDays
        {
            get { return oldDisplayDays; }
        }

        private int newDisplayDays;
        /// <summary>
        /// Gets or sets new displaying days.
        /// </summary>
        public int NewDisplayDays
        {
            get { return newDisplayDays; }
            set { newDisplayDays = value; }
        }

        private DateTime firstDate;
        /// <summary>
        /// Gets the first date for display.
        /// </summary>
        public DateTime FirstDate
        {
            get { return firstDate; }
        }

        private bool cancel;
        /// <summary>
        /// Gets or sets whether the action will cancel or not.
        /// </summary>
        public bool Cancel
        {
            get { return cancel; }
            set { cancel = value; }
        }

        public DisplayDaysChangedEventArgs() { }

        /// <summary>
        /// Cancel starts false, so the change goes ahead unless a handler stops it.
        /// </summary>
        public DisplayDaysChangedEventArgs(DateTime firstDate, int oldDays, int newDays)
        {
            this.firstDate = firstDate;
            oldDisplayDays = oldDays;
            newDisplayDays = newDays;
            cancel = false;
        }
    }
}
