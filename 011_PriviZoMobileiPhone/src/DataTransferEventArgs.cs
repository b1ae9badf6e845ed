/*
 * Event data for transfer progress: total and completed size, speed, current file and a cancel
 * flag, all fixed by a constructor or by code in the same assembly.
 */
using System;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// 数据传输进度事件参数
    /// </summary>
    public class DataTransferEventArgs : EventArgs
    {
        private long total_Size;
        public long Total_size
        {
            get { return total_Size; }
            // Every setter here is internal, so handlers in other assemblies can read the progress
            // but cannot change it, Cancel included.
            internal set { total_Size = value; }
        }

        private long completed_Size;
        public long Completed_Size
        {
            get { return completed_Size; }
            internal set { completed_Size = value; }
        }

        private int speed;
        public int Speed
        {
            get { return speed; }
            internal set { speed = value; }
        }

        private string file;
        public string File
        {
            get { return file; }
            internal set { file = value; }
        }

        private bool cancel;
        public bool Cancel
        {
            get { return cancel; }
            internal set { cancel = value; }
        }

        /// <summary>
        /// Starts with zero sizes and speed, an empty file name and no cancellation.
        /// </summary>
        public DataTransferEventArgs()
            : this(0, 0, 0, string.Empty, false)
        {
        }

        public DataTransferEventArgs(long total, long completed, int speed, string file, bool cancel)
        {
            this.total_Size = total;
            this.completed_Size = completed;
            this.speed = speed;
            this.file = file;
            this.cancel = cancel;
        }
    }
}
