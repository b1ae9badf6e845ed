/*
 * Event data sent when a sync finishes: message text, a cancel flag, an error, two path strings
 * and a free Tag. Every constructor chains down to the three-argument one, which is the only one
 * that stores values. The paths start as empty strings and the tag starts as null.
 */
namespace PriviZo.Functions.Photos
{
    using System;

    public class SyncCompletedEventArgs : EventArgs
    {
        private string text;
        private bool isCancel;
        private Exception lastErr;
        private object m_tag;

        /// <summary>
        /// Chains this(false) into this(string.Empty, false, null). The result has empty text, is
        /// not cancelled and has no error.
        /// </summary>
        public SyncCompletedEventArgs() : this(false)
        {
        }

        /// <summary>
        /// Keeps the given text, with cancel set to false and no exception.
        /// </summary>
        public SyncCompletedEventArgs(string text) : this(text, false, null)
        {
        }

        /// <summary>
        /// Uses empty text and no exception, and keeps only the cancel flag.
        /// </summary>
        public SyncCompletedEventArgs(bool cancel) : this(string.Empty, cancel, null)
        {
        }

        /// <summary>
        /// Field initializers run before any constructor body, so Path and iPath read as empty
        /// string, not null, until they are assigned.
        /// </summary>
        private string ufpath = string.Empty;
        private string ufipath = string.Empty;

        /// <summary>
        /// Stores text, cancel and ex as given. A null text or ex stays null.
        /// </summary>
        public SyncCompletedEventArgs(string text, bool cancel, Exception ex)
        {
            this.text = text;
            this.isCancel = cancel;
            this.lastErr = ex;
        }

        public string Text
        {
            get
            {
                return this.text;
            }
            set
            {
                this.text = value;
            }
        }

        public bool IsCancel
        {
            get
            {
                return this.isCancel;
            }
            set
            {
                this.isCancel = value;
            }
        }

        public Exception LastErr
        {
            get
            {
                return this.lastErr;
            }
            set
            {
                this.lastErr = value;
            }
        }

        public string Path
        {
            get
            {
                return this.ufpath;
            }
            set
            {
                this.ufpath = value;
            }
        }

        public string iPath
        {
            get
            {
                return this.ufipath;
            }
            set
            {
                this.ufipath = value;
            }
        }

        public object Tag
        {
            get
            {
                return this.m_tag;
            }
            set
            {
                this.m_tag = value;
            }
        }
    }
}
