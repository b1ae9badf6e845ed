/*
 * Keeps the picture lists directly from the files in the phone's camera folder, with no database.
 * Each public method opens its own phone Command, works on the folder, and updates m_PicturesList
 * or m_ScreenShutList through ListOf. CheckNewPic finds new files by comparing phone paths with
 * the entries already loaded, so LoadPictures should run first.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using nd.SDT;

namespace PriviZo.Mobile.iPhone.Photos
{
    /// <summary>The pictures as the files of the phone's camera folder.</summary>
    public partial class iPicturesFiles
    {
        /// <summary>
        /// Set to true by add, edit and successful delete; it is never cleared here.
        /// </summary>
        private bool isSync;

        private static IEnumerable<string> PhoneFiles(Command phone)
        {
            // Only .JPG and .PNG files, in any case, are kept; they are sorted by name and given
            // the folder as a prefix.
            return phone.GetFiles(CameraFolder)
                .Where(f => f.EndsWith(".JPG", StringComparison.OrdinalIgnoreCase) || IsScreenshot(f)).OrderBy(f => f).Select(f => CameraFolder + f);
        }

        public override List<iPictures> LoadPictures()
        {
            // Clearing first keeps a reload from listing pictures twice.
            Clear();
            using (Command phone = new Command())
                foreach (string file in PhoneFiles(phone))
                    ListOf(file).Add(Take(phone, file));
            // Only the picture list is returned; screenshots are kept in m_ScreenShutList.
            return m_PicturesList;
        }

        /// <summary>The pictures (or, for false, the screenshots) that the phone has and the lists don't.</summary>
        public override List<iPictures> CheckNewPic(bool PicType)
        {
            // PicType true keeps non-screenshots. A file counts as new when no listed entry has
            // the same PiciPath, and each new file is downloaded by Take.
            using (Command phone = new Command())
                return PhoneFiles(phone).Where(f => IsScreenshot(f) != PicType && !m_PicturesList.Concat(m_ScreenShutList).Any(p => p.PiciPath == f))
                    .Select(f => Take(phone, f)).ToList();
        }

        public override iPictures AddPictures(string file)
        {
            using (Command phone = new Command())
            {
                // The phone name takes the next free IMG number, with .PNG for a PNG input and
                // .JPG otherwise.
                iPictures pic = Upload(phone, file, NextName(phone, IsScreenshot(file) ? ".PNG" : ".JPG"));
                ListOf(pic.filename).Add(pic);
                isSync = true;
                OnAddPicturesContact(this, pic);
                return pic;
            }
        }

        public override bool DeletePictures(iPictures pic)
        {
            using (Command phone = new Command())
            {
                // Only the picture's delete result counts; the thumbnail's is ignored.
                bool deleted = phone.DeleteFile(pic.PiciPath);
                phone.DeleteFile(pic.ThumbiPath);
                // The entry leaves its list even when the phone delete failed.
                ListOf(pic.filename).Remove(pic);
                if (deleted) OnDelPicturesContact(this, pic);
                isSync |= deleted;
                return deleted;
            }
        }

        public override iPictures EditPictures(string localPath, iPictures pic)
        {
            using (Command phone = new Command())
            {
                // Uploading to the same phone path replaces the picture and its thumbnail in
                // place.
                iPictures edited = Upload(phone, localPath, pic.PiciPath);
                // If pic is not in its list, the edited entry is not added.
                Replace(pic, edited);
                isSync = true;
                return edited;
            }
        }

        public override iPictures EditPictures(Image newImage, iPictures pic)
        {
            // The image is first saved locally as edit_ plus the file name, then uploaded like a
            // local file.
            return EditPictures(SaveEdit(newImage, pic), pic);
        }

        public override void GenerateBTHToPhone(Image srcImage, string srcbth, string locBth)
        {
            ThumbToPhone(srcImage, srcbth, locBth);
        }

        public override void Clear()
        {
            ClearLists();
        }
    }
}
