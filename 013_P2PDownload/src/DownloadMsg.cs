/*
 * Receives the download engine's progress messages on a hidden window and hands each one on to
 * subscribers of OnDownloadHandler. WndProc copies the DownloadInfo struct that a message points
 * to, queues the copy and starts a short WinForms timer. The timer's tick, also on the UI thread,
 * stops the timer and drains the queue in arrival order, so handlers run after WndProc has
 * returned rather than inside it. Subscribers must attach before messages arrive, because a
 * message dequeued with no subscriber is lost.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Timers;
using System.Threading;
using System.Runtime.InteropServices;
using System.Drawing;

namespace P2PDownload
{
    public delegate void DoDownloadHandler(DownloadInfo downLoadInfo, int downFlag);

    public class DownloadMsg : Form
    {
        public event DoDownloadHandler OnDownloadHandler;
        private DownloadInfo _downInfo;
        /// <summary>
        /// Set only from a message's LParam after it matched DOWN_FLAG, so every queued message is
        /// handed on with DOWN_FLAG.
        /// </summary>
        private int _downFlag;        
        /// <summary>Messages not yet handed on, in their order; the next tick hands on them all.</summary>
        private System.Collections.Generic.Queue<DownloadInfo> _pending = new System.Collections.Generic.Queue<DownloadInfo>();

        System.Windows.Forms.Timer timer;

        public DownloadMsg()
        {
            InitializeComponent();
            _downInfo = new DownloadInfo();
            timer = new System.Windows.Forms.Timer();
            // With a 10 ms delay the tick follows soon after WndProc returns, and several messages
            // that arrive before it are handed on together by one tick.
            timer.Interval = 10;
            timer.Tick += new EventHandler(timer_Tick);
            timer.Enabled = false;
        }

        void timer_Tick(object sender, EventArgs e)
        {
            // Stopped before draining, so one tick serves every message queued so far; a later
            // message starts the timer again.
            timer.Stop();
            while (_pending.Count > 0)
            {
                DownloadInfo info = _pending.Dequeue();
                if (OnDownloadHandler != null)
                {
                    OnDownloadHandler(info, _downFlag);
                }
            }
        }

        void timer_Elapsed(object sender, ElapsedEventArgs e)
        {
            timer.Stop();
            if (OnDownloadHandler != null)
            {
                OnDownloadHandler(_downInfo, _downFlag);
            }
        }

        #region 处理下载过程相关       

        protected override void WndProc(ref Message m)
        {
            if (m.Msg == P2PInvoker.WM_DOWNMESSAGE)
            {
                // WParam holds a pointer to a DownloadInfo struct and LParam holds the flag; a
                // null pointer is passed straight to the default handling.
                if (m.WParam != IntPtr.Zero)
                {
                    IntPtr wparam = m.LParam;
                    if (wparam.ToInt32() == P2PInvoker.DOWN_FLAG)
                    {
                        // PtrToStructure makes a managed copy at once, so the queued value no
                        // longer depends on the memory that WParam points to.
                        _downInfo = (DownloadInfo)Marshal.PtrToStructure(m.WParam, typeof(DownloadInfo));
                        _downFlag = m.LParam.ToInt32();
                        _pending.Enqueue(_downInfo);
                        //处理消息
                        timer.Start();
                    }
                }
            }
            // Every message, handled or not, still reaches the default window procedure.
            base.WndProc(ref m);          
        }

        #endregion

        /// <summary>
        /// Lets Show() display the form without taking focus from the window the user is working
        /// in.
        /// </summary>
        protected override bool ShowWithoutActivation
        {
            get
            {
                return true;
            }
        }

        #region Windows 窗体设计器生成的代码

        /// <summary>
        /// 必需的设计器变量。
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// 清理所有正在使用的资源。
        /// </summary>
        /// <param name="disposing">如果应释放托管资源，为 true；否则为 false。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Zero client size, no border, no taskbar entry and a manual location far from the origin
        /// keep the form out of view; its handle is what P2PDownload passes to the engine as the
        /// progress target.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // MSG
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.ClientSize = new System.Drawing.Size(0, 0);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "MSG";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Location = new System.Drawing.Point(-2000, -2000);
            this.Text = "MSG";
            this.ResumeLayout(false);

        }

        #endregion
    }

    public class MSG_X : Form
    {

    }
}
