/*
 * Opens a WinForms window with an ImageViewControl showing the given image files and a
 * TransmitItem row under it. It writes each viewer and transfer event to the console until the
 * window closes.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using PriviZo.Functions.Photos;

namespace CSharpExamples
{
    /// <summary>Shows the photo viewer on the image files given, with a transfer row under it, and prints their events.</summary>
    static class PhotosExample
    {
        public static int Run(string[] files)
        {
            Form form = new Form { Text = "Photos", ClientSize = new Size(640, 520) };
            ImageViewControl viewer = new ImageViewControl { Dock = DockStyle.Fill };
            viewer.ImagePathInfoList.AddRange(files);
            viewer.SelectedIndexChanged += (s, index) => Console.WriteLine("SelectedIndexChanged " + index);
            viewer.ImageEditCurrView += (s, index, image) => Console.WriteLine("ImageEditCurrView {0}: {1}x{2}", index, image.Width, image.Height);
            viewer.DeleteImageListByIndex += (s, index) => Console.WriteLine("DeleteImageListByIndex " + index);
            TransmitItem transfer = new TransmitItem { Dock = DockStyle.Bottom };
            transfer.CancelClick += (s, e) => Console.WriteLine("CancelClick");
            // Docking is laid out from the last control added. So the bottom row takes its space
            // first and the viewer fills the rest; adding them in the other order would let the
            // viewer cover the row.
            form.Controls.Add(viewer);
            form.Controls.Add(transfer);
            // Blocks until the window is closed.
            Application.Run(form);
            return 0;
        }
    }
}
