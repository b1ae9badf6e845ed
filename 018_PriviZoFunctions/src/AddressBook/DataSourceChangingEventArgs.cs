/*
 * Event arguments for a data-source change that a handler can veto by setting Cancel to true;
 * Cancel starts false.
 */
using System;

namespace PriviZo.Functions.AddressBook
{
    public class DataSourceChangingEventArgs : EventArgs
    {
        private bool cancel = false;
     
        public bool Cancel
        {
            get
            {
                return this.cancel;
            }

            set
            {
                this.cancel = value;
            }
        }
    }
}
