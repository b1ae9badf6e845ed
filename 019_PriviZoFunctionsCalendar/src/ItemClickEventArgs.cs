/*
 * Carries one ndScheduleListItem. It is set only by the constructor and read through Item, which
 * has no setter.
 */
using System;
using PriviZo;

namespace PriviZo.Functions.Calendar
{
    public class ItemClickEventArgs : EventArgs
    {
        private ndScheduleListItem item;

        public ndScheduleListItem Item
        {
            get { return item; } 
        }

        public ItemClickEventArgs(ndScheduleListItem item)
        {
            this.item = item;
        }
    }
}
