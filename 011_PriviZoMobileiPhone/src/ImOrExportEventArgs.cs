/*
 * Carries import or export progress: a current count, a total, a status text and a Cancel flag.
 * All four are settable, so the raiser can update one instance as work advances, and a handler can
 * set Cancel for the raiser to read afterwards.
 */
#region Using Statements in ImOrExportEventArgs

using System;

#endregion

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// 导入或导出进度参数实体
    /// </summary>
    public class ImOrExportEventArgs : EventArgs
    {
        #region 变量定义

        private string stateText = string.Empty;

        private int current;

        private int total;

        /// <summary>
        /// The cancel flag is false when the parameterless constructor is used.
        /// </summary>
        private bool cancel;

        #endregion

        /// <summary>
        /// 当前量
        /// </summary>
        public int Current
        {
            get { return current; }
            set { current = value; }
        }

        /// <summary>
        /// 总量
        /// </summary>
        public int Total
        {
            get { return total; }
            set { total = value; }
        }

        /// <summary>
        /// 状态文本
        /// </summary>
        public string StateText
        {
            get { return stateText; }
            set { stateText = value; }
        }

        /// <summary>
        /// 取消操作
        /// </summary>
        public bool Cancel
        {
            get { return cancel; }
            set { cancel = value; }
        }

        /// <summary>
        /// 构造函数
        /// </summary>
        public ImOrExportEventArgs() { }

        /// <summary>
        /// 进度参数实体
        /// </summary>
        /// <param name="current"></param>
        /// <param name="total"></param>
        /// <param name="stateText"></param>
        public ImOrExportEventArgs(int current, int total, string stateText, bool cancel)
        {
            // The four arguments are copied as given. stateText can become null here even though
            // the field defaults to empty, and nothing checks that current lies between 0 and
            // total.
            this.current = current;
            this.total = total;
            this.stateText = stateText;
            this.cancel = cancel;
        }
    }
}
