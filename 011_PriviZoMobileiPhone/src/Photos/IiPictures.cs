/*
 * Declares the abstract contract for a picture store that lists pictures and screenshots, checks
 * for new pictures, adds, deletes and edits them, and clears its state, with every picture held as
 * an iPictures record. Subclasses supply all of that work. The add and delete events can use
 * iPictures as their argument because it derives from PicturesDTO, an EventArgs.
 */
#region Using Statements in IiPictures

using System;
using System.Drawing;
using System.Collections.Generic;

using PriviZo.Mobile.iPhone;


#endregion

namespace PriviZo.Mobile.iPhone.Photos
{
    public abstract partial class IiPictures
    {
        #region 定义
        public event EventHandler<iPictures> AddPicturesContact;
        public event EventHandler<iPictures> DelPicturesContact;
        #endregion

        #region 属性

        public abstract List<iPictures> ScreenShutList
        {
            get;
        }

        public abstract List<iPictures> PicturesList
        {
            get;
        }

        public abstract bool isNeedSync
        {
            get;
        }

        public abstract bool isNeedRestart
        {
            get;
        }

        #endregion

        #region 方法

        public abstract List<iPictures> CheckNewPic(bool PicType);
        public abstract List<iPictures> LoadPictures();
        public abstract iPictures AddPictures(string file);
        public abstract bool DeletePictures(iPictures pic);
        public abstract iPictures EditPictures(string localPath, iPictures pic);
        public abstract iPictures EditPictures(Image newImage, iPictures pic);
        public abstract void GenerateBTHToPhone(Image srcImage, string srcbth, string locBth);
        public abstract void Clear();

        /// <summary>
        /// Forwards to the four-argument overload with true as the last argument; being internal,
        /// it can only be called from this assembly.
        /// </summary>
        internal void ReDrawImage(Image img, string thm_path, string jpg_path)
        {
            this.ReDrawImage(img, thm_path, jpg_path, true);
        }

        #endregion
    }
}
