/*
 * Small fixed-size status dialog with a centered label and a Close button. Callers set StatusText
 * while work runs on the UI thread, and the setter pumps pending messages so that the text
 * repaints. The Load handler replaces the designer placeholder caption with a localized one and
 * hides the button.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Feedback
{
    public class WaitForm : Form
    {
        #region Windows 窗体设计器生成的代码

        /// <summary>
        /// 必需的设计器变量。
        /// </summary>
        private IContainer components;
        private Label lbl_Status;
        private Button btnClose;

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// 设计器支持所需的方法 - 不要
        /// 使用代码编辑器修改此方法的内容。
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(WaitForm));
            this.lbl_Status = new System.Windows.Forms.Label();
            this.btnClose = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lbl_Status
            // 
            this.lbl_Status.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.lbl_Status.Location = new System.Drawing.Point(20, 18);
            this.lbl_Status.Name = "lbl_Status";
            this.lbl_Status.Size = new System.Drawing.Size(288, 51);
            this.lbl_Status.TabIndex = 0;
            this.lbl_Status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(122, 82);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(84, 25);
            this.btnClose.TabIndex = 1;
            this.btnClose.Text = "#关闭(&C)";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // WaitForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(328, 123);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.lbl_Status);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.Name = "WaitForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "#正在发送 ...";
            this.Load += new System.EventHandler(this.WaitForm_Load);
            this.ResumeLayout(false);

        }
        #endregion


        public string StatusText
        {
            get
            {
                return this.lbl_Status.Text;
            }
            set
            {
                this.lbl_Status.Text = value;
                // Processes all pending messages, so other handlers, including a click on Close,
                // can run before the setter returns.
                Application.DoEvents();

            }
        }

        public bool CloseButton
        {
            get
            {
                return this.btnClose.Visible;
            }
            set
            {
                this.btnClose.Visible = value;
            }
        }

        void WaitForm_Load(object sender, EventArgs e)
        {
            this.btnClose.Text = Language.GetString("Button.Close");
            // Because Load hides the button, setting CloseButton to true before the form is shown
            // is undone; it has to be set afterwards.
            this.btnClose.Visible = false;
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            // Close is allowed only once the caller has made the button visible through
            // CloseButton.
            Close();
        }

        public WaitForm()
        {
            InitializeComponent();
        }

    }
}
