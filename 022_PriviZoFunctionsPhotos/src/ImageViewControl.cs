/*
 * Adds two events to the image viewer control: one for a change of the selected index and one for
 * updating a list item's image.
 */
namespace PriviZo.Functions.Photos
{
    using PriviZo;
    using System;
    using System.Timers;
    using System.Windows.Forms;

    public partial class ImageViewControl : UserControl
    {
        public event SelectedIndexChangedHandler SelectedIndexChanged;

        public event UpdateListViewItemImageHandler UpdateListViewItemImage;

        public void AfterMultiParams(IAsyncResult result)
        {
        }
    }
}
