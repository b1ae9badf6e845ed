/*
 * Arranges image buttons in one row of fixed-size slots, paints each from its back image or as a
 * grey box with white text, and routes a click to the first button whose rectangle contains it,
 * recording it in currImageButton.
 */
namespace PriviZo.Functions.Photos
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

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
            // Slots are 4 px apart and 4 px in: with 48-wide buttons index 2 starts at 4 + 2 × 52
            // = 108. ImageButtonSize is read now, so a later change leaves placed buttons where
            // they are.
            button.Location = new Rectangle(4 + button.index * (this.ImageButtonSize.Width + 4), 4, this.ImageButtonSize.Width, this.ImageButtonSize.Height);
            this.ImageButtonList.Add(button);
            this.Invalidate();
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            // Iterates a copy, so a click handler may change the button list; only the first hit
            // is handled.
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
}
