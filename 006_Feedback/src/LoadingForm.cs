/*
 * A fixed dialog without a control box, holding one status label and one progress bar. Callers set
 * both at once through StatusText, which then pumps the message queue so the window repaints while
 * work runs on the calling thread.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Feedback
{
    /// <summary>
    /// The small window that shows how far the report is built.
    /// </summary>
    public class LoadingForm : Form
    {
        private readonly Label lblStatus = new Label();
        private readonly ProgressBar progress = new ProgressBar();

        public LoadingForm()
        {
            this.lblStatus.Location = new Point(12, 12);
            this.lblStatus.Size = new Size(296, 20);
            this.progress.Location = new Point(12, 40);
            this.progress.Size = new Size(296, 18);
            this.ClientSize = new Size(320, 70);
            this.Controls.Add(this.lblStatus);
            this.Controls.Add(this.progress);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.ControlBox = false;
            this.StartPosition = FormStartPosition.CenterScreen;
        }

        public void StatusText(string text, int value, int maximum)
        {
            this.lblStatus.Text = text;
            // Maximum is set before Value so that a value above the old maximum is accepted. A
            // value outside 0..maximum throws ArgumentOutOfRangeException.
            this.progress.Maximum = maximum;
            this.progress.Value = value;
            Application.DoEvents();
        }
    }
}
