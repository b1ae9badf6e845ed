/*
 * Lays out a fixed 334x48 transfer row and wires each child's Click to its own handler.
 */
namespace PriviZo.Functions.Photos
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    public partial class TransmitItem
    {
        private Button btnCancel;
        private ProgressBar ProgressUp;

        public TransmitItem()
        {
            this.InitializeComponent();
        }

        /// <summary>One row of the transfer queue: the file's picture and name, its progress, and Cancel.</summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            this.pboxFileImage = new PictureBox { Name = "pboxFileImage", SizeMode = PictureBoxSizeMode.Zoom };
            this.lblFileName = new Label { Name = "lblFileName", AutoEllipsis = true };
            this.ProgressUp = new ProgressBar { Name = "ProgressUp" };
            this.btnCancel = new Button { Name = "btnCancel", Text = "Cancel" };
            this.SuspendLayout();
            this.pboxFileImage.SetBounds(4, 4, 40, 40);
            this.lblFileName.SetBounds(50, 4, 200, 18);
            this.ProgressUp.SetBounds(50, 26, 200, 16);
            this.btnCancel.SetBounds(258, 12, 70, 24);
            this.Controls.AddRange(new Control[] { this.pboxFileImage, this.lblFileName, this.ProgressUp, this.btnCancel });
            this.Size = new Size(334, 48);
            this.btnCancel.Click += this.ChildControlClick1;
            this.pboxFileImage.Click += this.ChildControlClick2;
            this.lblFileName.Click += this.ChildControlClick3;
            this.ProgressUp.Click += this.ChildControlClick4;
            this.ResumeLayout(false);
        }

        /// <summary>Raises CancelClick: the row's clicks come here.</summary>
        protected virtual void OnButton1Click(EventArgs e)
        {
            // The row itself is the sender, not the child control that was clicked.
            this.CancelClick?.Invoke(this, e);
        }
    }
}
