/*
 * Event data that pairs an ndScheduleListItem with a proposed new start and end time, plus a
 * Cancel flag that starts false. All four properties are settable, so a handler may adjust the
 * times, swap the item or cancel the change.
 */
using System;
using PriviZo;

namespace PriviZo.Functions.Calendar
{
    public class SelectionItemTimeSpanChangedEventArgs : EventArgs
    {
        private DateTime start;
        /// <summary>
        /// 新开始时间
        /// </summary>
        public DateTime Start
        {
            get { return start; }
            set { start = value; }
        }
        private DateTime end;
        /// <summary>
        /// 新结束时间
        /// </summary>
        public DateTime End
        {
            get { return end; }
            set { end = value; }
        }
        private ndScheduleListItem item;
        /// <summary>
        /// ndScheduleListItem
        /// </summary>
        public ndScheduleListItem Item
        {
            get { return item; }
            set { item = value; }
        }
        private bool cancel;
        /// <summary>
        /// 是否取消改变
        /// </summary>
        public bool Cancel
        {
            get { return cancel; }
            set { cancel = value; }
        }


        public SelectionItemTimeSpanChangedEventArgs() { }
        /// <summary>
        /// dt1 becomes Start and dt2 becomes End with no order check. A start later than the end is
        /// stored as given.
        /// </summary>
        public SelectionItemTimeSpanChangedEventArgs(DateTime dt1, DateTime dt2,ndScheduleListItem item)
        {
            this.item = item;
            this.start = dt1;
            this.end = dt2;
            cancel = false;
        }
    }
}
