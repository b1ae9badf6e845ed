/*
 * A ListView that turns on double buffering and painting in WM_PAINT only, so it flickers less
 * when redrawn.
 */
namespace PriviZo.Functions.Photos
{
    using System.Windows.Forms;

    public class DoubleBufferListview : ListView
    {
        public DoubleBufferListview()
        {
            this.SetStyle(ControlStyles.DoubleBuffer | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint, true);
            this.UpdateStyles();
        }
    }
}
