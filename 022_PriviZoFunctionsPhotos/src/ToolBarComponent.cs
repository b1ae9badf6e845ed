/*
 * A Panel that keeps a list of drawn ndImageButton entries with one shared button size. It also
 * tracks the current button and a click flag, and imports GetPixel to read pixel colors from a
 * device context.
 */
namespace PriviZo.Functions.Photos
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    public partial class ToolBarComponent : Panel
    {
        private IContainer components;
        /// <summary>
        /// Returns the COLORREF of the pixel at (nX, nY) in hdc as an int.
        /// </summary>
        [DllImport("gdi32.dll")]
        private static extern int GetPixel(IntPtr hdc, int nX, int nY);
        private ndImageButton currImageButton;
        private ndImageButton imgButton = new ndImageButton();
        public List<ndImageButton> ImageButtonList = new List<ndImageButton>();
        /// <summary>
        /// 0x40 is 64, so buttons default to 64 by 64 pixels. The field is public and can be
        /// changed.
        /// </summary>
        public Size ImageButtonSize = new Size(0x40, 0x40);
        private bool isClick;

        public ToolBarComponent()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Chains to this() so InitializeComponent runs first, then adds the panel to the
        /// container, which disposes it along with its other components.
        /// </summary>
        public ToolBarComponent(IContainer container) : this()
        {
            container.Add(this);
        }
    }
}
