/*
 * Default look of the guide list: large icons, single selection, selection kept visible without
 * focus.
 */
namespace PriviZo.Functions.Photos
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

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
}
