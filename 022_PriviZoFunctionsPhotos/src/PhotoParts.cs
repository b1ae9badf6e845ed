namespace PriviZo.Functions.Photos
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    public partial class PhotoEPDB
    {
        /// <summary>Lets go of the connection; from a finalizer (disposing false) only what is unmanaged.</summary>
        private void InternalDispose(bool disposing)
        {
            if (disposing && this.m_connDatabase != null)
            {
                this.m_connDatabase.Dispose();
                this.m_connDatabase = null;
            }
        }
    }

    public partial class ImageListGuidListView
    {
        private void InitializeComponent()
        {
            this.components = new Container();
            this.View = View.LargeIcon;
            this.MultiSelect = false;
            this.HideSelection = false;
        }
    }

    public partial class ndImageButton
    {
        /// <summary>A click at the point raises MouseClick where the point is inside the button; true then.</summary>
        public bool PerformMouseClick(object sender, MouseEventArgs e)
        {
            if (!this.m_Location.Contains(e.Location)) return false;
            this.isClick = true;
            this.MouseClick?.Invoke(sender, e);
            return true;
        }
    }

    /// <summary>A bar of image buttons: laid out in a row, drawn with their image (or text), clicked by their rectangle.</summary>
    public partial class ToolBarComponent
    {
        private void InitializeComponent()
        {
            this.components = new Container();
            this.Height = this.ImageButtonSize.Height + 8;
            this.BackColor = Color.FromArgb(40, 40, 40);
            this.DoubleBuffered = true;
        }

        /// <summary>Adds a button at the end of the row.</summary>
        public void AddButton(ndImageButton button)
        {
            button.index = this.ImageButtonList.Count;
            button.Location = new Rectangle(4 + button.index * (this.ImageButtonSize.Width + 4), 4, this.ImageButtonSize.Width, this.ImageButtonSize.Height);
            this.ImageButtonList.Add(button);
            this.Invalidate();
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            foreach (ndImageButton button in this.ImageButtonList.ToArray())
                if (button.PerformMouseClick(this, e))
                {
                    this.currImageButton = button;
                    this.isClick = true;
                    break;
                }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            foreach (ndImageButton button in this.ImageButtonList)
            {
                if (button.ndBackImage != null) e.Graphics.DrawImage(button.ndBackImage, button.Location);
                else
                {
                    e.Graphics.DrawRectangle(Pens.Gray, button.Location);
                    TextRenderer.DrawText(e.Graphics, button.Text, this.Font, button.Location, Color.White,
                        TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.WordBreak);
                }
            }
        }
    }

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
            this.CancelClick?.Invoke(this, e);
        }
    }
}
