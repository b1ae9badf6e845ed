/*
 * Progress data for a sync. It derives from CancelEventArgs, so a handler can set Cancel to ask
 * for a stop. Alongside Cancel it carries Step and Total as longs, plus Text, an Interrupt flag,
 * two paths and a Tag. All constructors chain to the four-argument one. That constructor widens
 * the int step and total to long and clears Cancel.
 */
namespace PriviZo.Functions.Photos
{
    using System.ComponentModel;

    public class SyncProgressEventArgs : CancelEventArgs
    {
        private long step;
        private long total;
        private string text;
        private bool interrupt;
        private object m_tag;

        /// <summary>
        /// Chains to (0, 0, "") and then to (0, 0, "", false): no progress, empty text, not
        /// interrupted.
        /// </summary>
        public SyncProgressEventArgs() : this(0, 0, string.Empty)
        {
        }

        /// <summary>
        /// Sets interrupt to false and keeps the rest as given.
        /// </summary>
        public SyncProgressEventArgs(int step, int total, string text) : this(step, total, text, false)
        {
        }

        /// <summary>
        /// Initialized before any constructor body runs, so Path and iPath start as empty strings.
        /// </summary>
        private string ufpath = string.Empty;
        private string ufipath = string.Empty;

        /// <summary>
        /// The constructors take int, but the Step and Total setters accept any long. Values beyond
        /// the int range can only be set through the properties.
        /// </summary>
        public SyncProgressEventArgs(int step, int total, string text, bool interrupt)
        {
            this.step = (long)step;
            this.total = (long)total;
            this.text = text;
            // Sets Cancel to false explicitly, so every handler starts from a request that is not
            // cancelled.
            base.Cancel = false;
            this.interrupt = interrupt;
        }

        public long Step
        {
            get
            {
                return this.step;
            }
            set
            {
                this.step = value;
            }
        }

        public long Total
        {
            get
            {
                return this.total;
            }
            set
            {
                this.total = value;
            }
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

        public bool Interrupt
        {
            get
            {
                return this.interrupt;
            }
            set
            {
                this.interrupt = value;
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
