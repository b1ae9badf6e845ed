/*
 * Delegate shapes for the photo feature: per-index image updates and edits, upload progress and
 * completion, list selection and deletion, and mouse clicks; PhotosForm is declared here as a bare
 * Form subclass.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace PriviZo.Functions.Photos
{
    public delegate void UpdatePhotoHandle(int index, Image image);
    public delegate void RunNextUpdateHandle();
    public delegate void AllPhotosUpdateHandle();
    public delegate void UploadProgressDelegate(object state, long sent, long total);
    public delegate void UploadCompletedDelegate(object state, bool success);
    public delegate void SelectedIndexChangedHandler(object sender, int index);
    public delegate void UpdateListViewItemImageHandler(object sender, int index, Image image);
    public delegate void DeleteImageListByIndexHandler(object sender, int index);
    public delegate void ImageEditHandler(object sender, int index, Image image);
    public delegate void GuidListLoadedHandler(object sender, EventArgs e);
    /// <summary>
    /// Same parameters as MouseEventHandler; ImageViewControl hands handlers of this type to its
    /// toolbar buttons.
    /// </summary>
    public delegate void MouseClickHandler(object sender, MouseEventArgs e);

    /// <summary>The photos window: only named here.</summary>
    public class PhotosForm : Form
    {
    }
}
