/*
 * Event data that pairs an ndScheduleListItem with a Cancel flag that starts false. Both
 * properties are settable, so a handler can replace the item or cancel, and the raising code reads
 * them back afterwards. The parameterless constructor leaves Item null.
 */
using System;
using PriviZo;

namespace PriviZo.Functions.Calendar
{
    public class ScheduleItemCreateEventArgs : EventArgs
    {
        private ndScheduleListItem item;
        /// <summary>
        /// 创建的事件项
        /// </summary>
        public ndScheduleListItem Item
        {
            get { return item; }
            set { item = value; }
        }

        private bool cancel;
        /// <summary>
        /// 是否取消创建事件
        /// </summary>
        public bool Cancel
        {
            get { return cancel; }
            set { cancel = value; }
        }

        public ScheduleItemCreateEventArgs() { }
        public ScheduleItemCreateEventArgs(ndScheduleListItem item)
        {
            this.item = item;
            cancel = false;
        }
    }
}
