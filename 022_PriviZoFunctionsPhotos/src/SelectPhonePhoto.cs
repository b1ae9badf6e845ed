/*
 * A form that hosts an ImageViewControl. Its LoadingImage progress callback ignores its arguments
 * and runs Application.DoEvents, so the window keeps handling messages while images load.
 */
namespace PriviZo.Functions.Photos
{
    using PriviZo;
    using System.ComponentModel;
    using System.Windows.Forms;

    public class SelectPhonePhoto : Form
    {
        private IContainer components;
        private ImageViewControl imageViewControl1;
        private PhotosForm form;

        private void LoadingImage(long total, long completed, int speed, string text, ref bool cancel)
        {
            Application.DoEvents();
        }
    }
}
