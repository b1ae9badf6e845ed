using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.RssNews
{
    /// <summary>The small window that shows how far a download, an upload or a purge of news has come.</summary>
    public class RssLoadingTip : Form
    {
        private readonly Label lblText = new Label();
        private readonly ProgressBar progress = new ProgressBar();

        public RssLoadingTip()
        {
            this.lblText.SetBounds(10, 8, 260, 18);
            this.progress.SetBounds(10, 30, 260, 16);
            this.Controls.Add(this.lblText);
            this.Controls.Add(this.progress);
            this.ClientSize = new Size(280, 56);
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.StartPosition = FormStartPosition.CenterScreen;
        }

        public int Progress
        {
            get { return this.progress.Value; }
            set { this.progress.Value = System.Math.Max(0, System.Math.Min(100, value)); }
        }

        public string TipText
        {
            get { return this.lblText.Text; }
            set { this.lblText.Text = value; }
        }
    }

    /// <summary>The window of the latest news.</summary>
    public class RssLatestNews : Form
    {
    }

    /// <summary>The news reader's main window.</summary>
    public class RssNews : Form
    {
    }

    /// <summary>The program's own account.</summary>
    public static class APIEx
    {
        public static class App
        {
            /// <summary>The code of the user signed in: here the machine's user.</summary>
            public static string UserCode
            {
                get { return System.Environment.UserName; }
            }
        }
    }
}
