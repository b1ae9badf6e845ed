using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using nd.SDT;

namespace PriviZo.Mobile.iPhone.Photos
{
    /// <summary>
    /// The pictures of the phone's camera roll: each has its file under the phone's DCIM folder (a
    /// .JPG, or a .PNG for a screenshot), a thumbnail beside it (.THM) and a local copy to show.
    /// </summary>
    public abstract partial class IiPictures
    {
        protected const string CameraFolder = "/var/mobile/Media/DCIM/100APPLE/";
        protected const int ThumbSize = 75;

        protected readonly List<iPictures> m_PicturesList = new List<iPictures>();
        protected readonly List<iPictures> m_ScreenShutList = new List<iPictures>();

        /// <summary>Where the local copies are kept.</summary>
        protected static string LocalFolder
        {
            get
            {
                string folder = Path.Combine(FileSystem.PhoneDirectory, "Pictures");
                Directory.CreateDirectory(folder);
                return folder;
            }
        }

        /// <summary>
        /// Writes the picture as the JPEG at jpg_path and, where asked, its thumbnail (a small
        /// JPEG, ThumbSize on its longer side) at thm_path.
        /// </summary>
        internal void ReDrawImage(Image img, string thm_path, string jpg_path, bool withThumb)
        {
            using (Bitmap copy = new Bitmap(img)) copy.Save(jpg_path, ImageFormat.Jpeg);
            if (withThumb) SaveThumb(img, thm_path);
        }

        private static void SaveThumb(Image img, string thm_path)
        {
            float scale = ThumbSize / (float)Math.Max(img.Width, img.Height);
            using (Bitmap thumb = new Bitmap(img, Math.Max(1, (int)(img.Width * scale)), Math.Max(1, (int)(img.Height * scale))))
                thumb.Save(thm_path, ImageFormat.Jpeg);
        }

        protected virtual void OnDelPicturesContact(object sender, iPictures e)
        {
            DelPicturesContact?.Invoke(sender, e);
        }

        protected virtual void OnAddPicturesContact(object sender, iPictures e)
        {
            AddPicturesContact?.Invoke(sender, e);
        }

        /// <summary>The picture of the phone file, with its local copy taken from the phone.</summary>
        protected static iPictures Take(Command phone, string phonePath)
        {
            iPictures pic = new iPictures
            {
                PiciPath = phonePath, ThumbiPath = Path.ChangeExtension(phonePath, ".THM"),
                filename = Path.GetFileName(phonePath), directory = Path.GetDirectoryName(phonePath).Replace('\\', '/'),
                PicLocPath = Path.Combine(LocalFolder, Path.GetFileName(phonePath)), ThumbLocPath = Path.Combine(LocalFolder, Path.GetFileNameWithoutExtension(phonePath) + ".THM")
            };
            phone.DownloadFile(phonePath, pic.PicLocPath);
            pic.FileSize = new FileInfo(pic.PicLocPath).Length;
            pic.recordModDate = File.GetLastWriteTime(pic.PicLocPath);
            try
            {
                using (Image image = Image.FromStream(new MemoryStream(File.ReadAllBytes(pic.PicLocPath))))
                {
                    pic.width = image.Width;
                    pic.height = image.Height;
                }
            }
            catch (ArgumentException)
            {
                // A file that isn't an image keeps no size.
            }
            return pic;
        }

        protected static bool IsScreenshot(string file)
        {
            return Path.GetExtension(file).Equals(".PNG", StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>The list that holds the file's picture: the screenshots or the pictures.</summary>
        protected List<iPictures> ListOf(string file)
        {
            return IsScreenshot(file) ? m_ScreenShutList : m_PicturesList;
        }

        /// <summary>Puts the edited picture in the place of the one it was made from.</summary>
        protected void Replace(iPictures pic, iPictures edited)
        {
            List<iPictures> list = ListOf(pic.filename);
            int index = list.IndexOf(pic);
            if (index >= 0) list[index] = edited;
        }

        /// <summary>Keeps the edited image as a local file, to be put on the phone in the picture's place.</summary>
        protected string SaveEdit(Image newImage, iPictures pic)
        {
            string file = Path.Combine(LocalFolder, "edit_" + pic.filename);
            ReDrawImage(newImage, null, file, false);
            return file;
        }

        /// <summary>Makes the image's thumbnail at locBth and puts it on the phone at srcbth.</summary>
        protected static void ThumbToPhone(Image srcImage, string srcbth, string locBth)
        {
            SaveThumb(srcImage, locBth);
            using (Command phone = new Command()) phone.UploadFile(locBth, srcbth);
        }

        protected void ClearLists()
        {
            m_PicturesList.Clear();
            m_ScreenShutList.Clear();
        }

        /// <summary>The next free number in the camera folder (IMG_0001.JPG, …), which a picture and a screenshot share, as they share the thumbnail's name.</summary>
        protected static string NextName(Command phone, string extension)
        {
            for (int n = 1; ; n++)
            {
                string name = CameraFolder + "IMG_" + n.ToString("0000");
                if (!phone.Exists(name + ".JPG") && !phone.Exists(name + ".PNG")) return name + extension;
            }
        }

        /// <summary>Puts the picture (a local image file) on the phone with its thumbnail.</summary>
        protected iPictures Upload(Command phone, string localFile, string phonePath)
        {
            using (Image image = Image.FromStream(new MemoryStream(File.ReadAllBytes(localFile))))
            {
                string jpg = Path.Combine(LocalFolder, Path.GetFileName(phonePath));
                string thm = Path.Combine(LocalFolder, Path.GetFileNameWithoutExtension(phonePath) + ".THM");
                if (IsScreenshot(phonePath)) File.Copy(localFile, jpg, true);
                else ReDrawImage(image, null, jpg, false);
                SaveThumb(image, thm);
                phone.UploadFile(jpg, phonePath);
                phone.UploadFile(thm, Path.ChangeExtension(phonePath, ".THM"));
            }
            return Take(phone, phonePath);
        }
    }
}
