/*
 * Event data for deleting schedule entries, built in one of two ways. A start and end date marks a
 * time-range delete, sets IsDeleteRange and leaves Item null. A single ndScheduleListItem clears
 * IsDeleteRange and leaves both dates at DateTime.MinValue. IsDeleteRange has no setter, so it
 * always reflects the constructor used, and the parameterless constructor leaves it false. Cancel
 * starts false and a handler may set it.
 */
using System;
using PriviZo;

namespace PriviZo.Functions.Calendar
{
    public class ScheduleItemDeleteEventArgs : EventArgs
    {
        private ndScheduleListItem item;
        /// <summary>
        /// 删除事件项
        /// </summary>
        public ndScheduleListItem Item
        {
            get { return item; }
            set { item = value; }
        }

        private DateTime fromDate;
        /// <summary>
        /// 删除日程相关的开始时间
        /// </summary>
        public DateTime FromDate
        {
            get { return fromDate; }
            set { fromDate = value; }
        }

        private DateTime toDate;
        /// <summary>
        /// 删除日志相关的结束时间
        /// </summary>
        public DateTime ToDate
        {
            get { return toDate; }
            set { toDate = value; }
        }

        private bool isDeleteRange;
        /// <summary>
        /// 是否删除的是时间区间
        /// </summary>
        public bool IsDeleteRange
        {
            get { return isDeleteRange; }
        }

        private bool cancel;
        /// <summary>
        /// 是否取消删除操作
        /// </summary>
        public bool Cancel
        {
            get { return cancel; }
            set { cancel = value; }
        }

        public ScheduleItemDeleteEventArgs() { }
        /// <param name="dt1">开始时间</param>
        /// <param name="dt2">结束时间</param>
        public ScheduleItemDeleteEventArgs(DateTime dt1, DateTime dt2)
        {
            item = null;
            fromDate = dt1;
            toDate = dt2;
            // Readers should rely on FromDate and ToDate only when this flag is true. In the item
            // form both dates are MinValue.
            isDeleteRange = true;
            cancel = false;
        }
        /// <param name="item">日程事件项</param>
        public ScheduleItemDeleteEventArgs(ndScheduleListItem item)
        {
            this.item = item;
            // In this form FromDate and ToDate are never assigned, so Item is the only meaningful
            // target.
            isDeleteRange = false;
            cancel = false;
        }
    }
}
