/*
 * A user control for one transfer entry, with a file name label, a file image box, a cancel button
 * and a progress value. Each child click handler forwards to OnButton1Click and then to OnClick.
 * That way a click on any wired child acts as the button action and also as a click on the control
 * itself.
 */
namespace PriviZo.Functions.Photos
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    public partial class TransmitItem : UserControl
    {
        private EventHandler cancelClickHandler;
        private Image m_Image;
        private long m_TotalTransfersSize;
        private IContainer components;
        private Label lblFileName;
        private PictureBox pboxFileImage;
        [Category("ndEvents")]
        public event EventHandler CancelClick;

        /// <summary>
        /// OnButton1Click runs before OnClick, so its handlers see the click first. The four
        /// handlers are identical, and which child uses each one is set where they are wired.
        /// </summary>
        private void ChildControlClick1(object sender, EventArgs e)
        {
            this.OnButton1Click(e);
            this.OnClick(e);
        }

        private void ChildControlClick2(object sender, EventArgs e)
        {
            this.OnButton1Click(e);
            this.OnClick(e);
        }

        private void ChildControlClick3(object sender, EventArgs e)
        {
            this.OnButton1Click(e);
            this.OnClick(e);
        }

        private void ChildControlClick4(object sender, EventArgs e)
        {
            this.OnButton1Click(e);
            this.OnClick(e);
        }

        public Image Image
        {
            get
            {
                return this.m_Image;
            }
        }

        /// <summary>
        /// Write-only property. It sets the cancel button's caption.
        /// </summary>
        public string btnText
        {
            set
            {
                this.btnCancel.Text = value;
            }
        }

        /// <summary>
        /// Reads ProgressUp.Value and casts it to long. The result follows the progress control's
        /// current position.
        /// </summary>
        public long TotalTransfersSize
        {
            get
            {
                return (long) this.ProgressUp.Value;
            }
        }
    }
}
