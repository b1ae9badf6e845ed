/*
 * Internal holder for three int settings, version, kThumbnailFormat and kNeedsVideoMigration, so
 * only this assembly can use it. Each property copies to and from its field without checks, and
 * all three start at 0.
 */
#region Using Statements in PicturesSqlistInfo


#endregion

namespace PriviZo.Mobile.iPhone.Photos
{
    internal class PicturesSqlistInfo
    {

        #region 变量

        private int m_version;
        private int m_kThumbnailFormat;
        private int m_kNeedsVideoMigration;

        #endregion

        #region 属性

        public int version
        {
            get
            {
                return this.m_version;
            }

            set
            {
                this.m_version = value;
            }
        }

        public int kThumbnailFormat
        {
            get
            {
                return this.m_kThumbnailFormat;
            }

            set
            {
                this.m_kThumbnailFormat = value;
            }
        }

        /// <summary>
        /// kNeedsVideoMigration is an int, not a bool, so any value is passed through unchanged.
        /// </summary>
        public int kNeedsVideoMigration
        {
            get
            {
                return this.m_kNeedsVideoMigration;
            }

            set
            {
                this.m_kNeedsVideoMigration = value;
            }
        }

        #endregion
    }
}
