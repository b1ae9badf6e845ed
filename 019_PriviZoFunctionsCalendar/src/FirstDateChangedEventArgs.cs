using System;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Provide data for event that is raised when 
    /// <see cref="ndMonthCalendar.FirstDate">ndMonthCalendar.FirstDate</see> property is changing.
    /// </summary>
    public class FirstDateChangedEventArgs : EventArgs
    {
        private DateTime oldFirstDate;
        /// <summary>
        /// Gets old first date.
        /// </summary>
        public DateTime OldFirstDate
        {
            get { return oldFirstDate; }
        }

        private DateTime newFirstDate;
        /// <summary>
        /// Gets or sets new first date.
        /// </summary>
        public DateTime NewFirstDate
        {
            get { return newFirstDate; }
            set { newFirstDate = value; }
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

        /// <summary>
        /// The parameterless form leaves both dates at DateTime.MinValue and Cancel false.
        /// </summary>
        public FirstDateChangedEventArgs() { }

        public FirstDateChangedEventArgs(DateTime oldDate, DateTime newDate)
        {
            oldFirstDate = oldDate;
            newFirstDate = newDate;
            cancel = false;
        }
    }
}
