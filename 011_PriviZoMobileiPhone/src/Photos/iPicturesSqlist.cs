/*
 * Implements the IiPictures properties from the class's own fields. The sync signal is the
 * table-edited flag, and restart comes from a stored flag. The contact-deletion handler only
 * defers to the base implementation.
 */
using System;
using System.Collections.Generic;
using PriviZo.Mobile;
using PriviZo.Mobile.iPhone;
using System.Data.SQLite;

namespace PriviZo.Mobile.iPhone.Photos
{
    public partial class iPicturesSqlist : IiPictures, IDisposable
    {
        #region  属性
        /// <summary>
        /// Returns the backing list by reference, so changes callers make to it affect this
        /// object's state.
        /// </summary>
        public override List<iPictures> PicturesList
        {
            get { return m_PicturesList; }
        }
        public override List<iPictures> ScreenShutList
        {
            get { return m_ScreenShutList; }
        }

        /// <summary>
        /// Sync is reported as needed whenever the table has been marked as edited.
        /// </summary>
        public override bool isNeedSync
        {
            get { return isEditTable; }
        }
        public override bool isNeedRestart
        {
            // Comes from m_isNeedRestar, so unlike iPicturesFiles this source can ask for a
            // restart.
            get { return m_isNeedRestar; }
        }
        #endregion  属性

        #region  方法
        /// <summary>
        /// Adds nothing beyond the base handler, so deletion behaves exactly as in IiPictures.
        /// </summary>
        protected override void OnDelPicturesContact(object sender, iPictures e)
        {
            base.OnDelPicturesContact(sender, e);
            
        }


        #endregion  方法
    }
}
