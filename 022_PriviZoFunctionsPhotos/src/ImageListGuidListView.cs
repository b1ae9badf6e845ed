/*
 * A ListView that first runs its designer initialization and then turns on double buffering to cut
 * flicker. It also imports ShowScrollBar so a caller can show or hide one of its scroll bars.
 */
namespace PriviZo.Functions.Photos
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Security.Permissions;
    using System.Windows.Forms;
    using System.Runtime.InteropServices;

    [ToolboxBitmap(typeof(ListView))]
    public partial class ImageListGuidListView : ListView
    {
        private IContainer components;
        private const int SB_HORZ = 0;
        private const int SB_VERT = 1;

        public ImageListGuidListView()
        {
            this.InitializeComponent();
            // The styles are set after InitializeComponent so they apply on top of the designer
            // settings.
            this.SetStyle(ControlStyles.DoubleBuffer | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint, true);
            this.UpdateStyles();
        }

        /// <summary>
        /// Shows the bar that iBar picks (SB_HORZ 0, SB_VERT 1) when bShow is nonzero, and hides it
        /// when bShow is 0.
        /// </summary>
        [DllImport("user32.dll")]
        public static extern int ShowScrollBar(IntPtr hWnd, int iBar, int bShow);
    }
}
