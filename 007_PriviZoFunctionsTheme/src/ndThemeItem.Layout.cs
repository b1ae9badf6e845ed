using System;
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.Theme
{
    public delegate void PictureClickEventHandler(object sender, EventArgs e);

    public delegate void CheckedChangedEventHandler(object sender, EventArgs e);

    /// <summary>The tile's states: showing its name, or taking a new one.</summary>
    public enum IndexCode
    {
        Normal = 0,
        Input = 1
    }

    public partial class ndThemeItem
    {
        public ndThemeItem()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// The theme's picture above, its check box and name below; the name's text box takes the
        /// place of the label while the name is edited.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.picImage = new PictureBox();
            this.panel1 = new Panel();
            this.chkImage = new CheckBox();
            this.lblLabel = new Label();
            this.txtLable = new TextBox();
            this.SuspendLayout();
            this.picImage.SetBounds(4, 4, 92, 92);
            this.picImage.SizeMode = PictureBoxSizeMode.Zoom;
            this.picImage.Name = "picImage";
            this.chkImage.SetBounds(0, 2, 18, 18);
            this.chkImage.Name = "chkImage";
            this.lblLabel.SetBounds(20, 4, 72, 18);
            this.lblLabel.Name = "lblLabel";
            this.txtLable.SetBounds(20, 0, 72, 20);
            this.txtLable.Name = "txtLable";
            this.txtLable.Visible = false;
            this.panel1.SetBounds(4, 98, 92, 22);
            this.panel1.Name = "panel1";
            this.panel1.Controls.AddRange(new Control[] { this.chkImage, this.lblLabel, this.txtLable });
            this.Controls.Add(this.picImage);
            this.Controls.Add(this.panel1);
            this.Size = new Size(100, 124);
            this.mouseEnterColor = Color.Orange;
            this.selectColor = Color.FromArgb(71, 86, 122);
            this.picImage.Click += (sender, e) => this.PictureClick?.Invoke(this, e);
            this.chkImage.CheckedChanged += (sender, e) => this.CheckedChanged?.Invoke(this, e);
            this.txtLable.KeyDown += this.txtLable_KeyDown;
            this.txtLable.LostFocus += (sender, e) => this.EndEdit(true);
            this.Resize += this.MainForm_Resize;
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Input shows the name in its text box, chosen, to be typed over; Normal shows the label.
        /// </summary>
        private void changeState(int state)
        {
            this.currentState = state;
            bool input = state == (int)IndexCode.Input;
            if (input)
            {
                this.txtLable.Text = this.themeName;
                this.txtLable.SelectAll();
            }
            this.txtLable.Visible = input;
            this.lblLabel.Visible = !input;
            if (input) this.txtLable.Focus();
        }

        private void txtLable_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter) this.EndEdit(true);
            else if (e.KeyCode == Keys.Escape) this.EndEdit(false);
        }

        /// <summary>
        /// Ends an edit: kept, the new name shows and LabelEdited tells of it; else the old name stays.
        /// </summary>
        private void EndEdit(bool keep)
        {
            if (this.currentState != (int)IndexCode.Input) return;
            this.changeState((int)IndexCode.Normal);
            if (!keep) return;
            this.themeName = this.txtLable.Text;
            this.lblLabel.Text = this.themeName;
            this.LabelEdited?.Invoke(this, new LabelEditEventArgs(0, this.themeName));
        }
    }
}
