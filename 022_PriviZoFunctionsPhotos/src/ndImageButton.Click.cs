namespace PriviZo.Functions.Photos
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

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
}
