/*
 * Reports the progress of a running task as two long counters, Total and Current. Their setters
 * are internal, so only code in this assembly can change them, while handlers elsewhere can only
 * read them.
 */
#region Using Statements in ExecutingEventArgs

using System;

#endregion

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// 随执行中随时传递执行状态量
    /// </summary>
    public partial class ExecutingEventArgs : EventArgs
    {
        /// <summary>
        /// Chains to the class's two-argument constructor, passing 0 for both arguments.
        /// </summary>
        public ExecutingEventArgs() : this(0, 0) { }

        /// <summary>
        /// 执行的总量
        /// </summary>
        long total_task;
        public long Total
        {
            get { return total_task; }
            internal set { total_task = value; }
        }

        /// <summary>
        /// 当前执行百分比
        /// </summary>
        long current_task;
        public long Current
        {
            get { return current_task; }
            internal set { current_task = value; }
        }

        #region 进度条加速度
        //进度条开始时间
        int startTime=0;
        #endregion

    }
}
