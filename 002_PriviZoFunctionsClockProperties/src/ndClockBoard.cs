using System;
using System.Drawing;
using System.Windows.Forms;
using PriviZo.Windows.Controls;

namespace PriviZo.Functions.Clock
{
    public partial class ndClockBoard
    {
        private ndPanel NdPanel7;

        private static readonly string[] Days = { "Mon", "Tue", "Wed", "Thu", "Fri", "Sat", "Sun" };

        /// <summary>
        /// The tile: a panel (NdPanel7) with the alarm's time, title and repeat days; a click
        /// anywhere on it is the tile's click.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.NdPanel7 = new ndPanel();
            this.lblTime = new Label();
            this.lblTitle = new Label();
            this.lblRepeat = new Label();
            this.SuspendLayout();
            this.lblTime.Font = new Font(this.Font.FontFamily, 16f, FontStyle.Bold);
            this.lblTime.SetBounds(6, 4, 150, 28);
            this.lblTime.Name = "lblTime";
            this.lblTitle.SetBounds(6, 34, 150, 18);
            this.lblTitle.Name = "lblTitle";
            this.lblRepeat.SetBounds(6, 54, 150, 18);
            this.lblRepeat.Name = "lblRepeat";
            this.NdPanel7.Dock = DockStyle.Fill;
            this.NdPanel7.BackColor = Color.Transparent;
            this.NdPanel7.Name = "NdPanel7";
            this.NdPanel7.Controls.AddRange(new Control[] { this.lblTime, this.lblTitle, this.lblRepeat });
            this.NdPanel7.MouseEnter += this.NdPanel7_MouseEnter;
            foreach (Control part in new Control[] { this.NdPanel7, this.lblTime, this.lblTitle, this.lblRepeat })
                part.Click += (sender, e) => this.BoardClick?.Invoke(sender, this);
            this.Controls.Add(this.NdPanel7);
            this.Size = new Size(162, 76);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Shows the node: its time, its title, and the days it repeats on (setting: one bit a day,
        /// Monday the lowest).
        /// </summary>
        private void initControl()
        {
            this.lblTime.Text = string.Format("{0:00}:{1:00}", node.hour, node.minute);
            this.lblTitle.Text = node.title;
            int days = node.setting & 0x7F;
            this.lblRepeat.Text = !node.repeats || days == 0 ? "Never" : days == 0x7F ? "Every day" : days == 0x1F ? "Weekdays" : days == 0x60 ? "Weekends"
                : string.Join(" ", Array.FindAll(Days, d => (days & (1 << Array.IndexOf(Days, d))) != 0));
        }
    }

    public partial class RingNodeCompare
    {
        /// <summary>
        /// Orders ring nodes by kind (the system's first), then by the name shown, then by name.
        /// </summary>
        public int Compare(object x, object y)
        {
            RingNode a = (RingNode)x, b = (RingNode)y;
            int order = a.NodeType.CompareTo(b.NodeType);
            if (order == 0) order = string.Compare(a.FormateName, b.FormateName, StringComparison.CurrentCultureIgnoreCase);
            if (order == 0) order = string.Compare(a.Name, b.Name, StringComparison.CurrentCultureIgnoreCase);
            return order;
        }
    }
}
