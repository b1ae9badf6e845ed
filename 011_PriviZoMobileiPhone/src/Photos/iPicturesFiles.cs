/*
 * Implements the IiPictures properties by returning the class's own list fields and sync flag
 * directly. Restart is never requested.
 */
using System.Collections.Generic;
using PriviZo.Mobile;
using PriviZo.Mobile.iPhone;
namespace PriviZo.Mobile.iPhone.Photos
{
    public partial class iPicturesFiles : IiPictures
    {
        #region 属性

        /// <summary>
        /// Returns the field itself, so callers see and can change the same list instance the class
        /// holds.
        /// </summary>
        public override List<iPictures> ScreenShutList
        {
            get { return m_ScreenShutList; }
        }
        public override List<iPictures> PicturesList
        {
            get { return m_PicturesList; }
        }
        public override bool isNeedSync
        {
            // Reports the isSync field, so its value depends on when that field is assigned.
            get { return isSync; }
        }
        public override bool isNeedRestart
        {
            // This is a constant false, unlike iPicturesSqlist, which reports a stored flag.
            get { return false; }
        }

        #endregion 属性


    }
}
