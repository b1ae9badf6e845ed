/*
 * Extends the PicturesDTO row with four paths, a thumbnail path and a picture path under each of
 * the pairs ThumbLocPath/PicLocPath and ThumbiPath/PiciPath, plus a file size. The paths start
 * empty and nothing keeps them in step with one another.
 */
#region Using Statements in iPictures



#endregion

namespace PriviZo.Mobile.iPhone.Photos
{
    public class iPictures : PicturesDTO
    {
        #region 定义

        private string m_ThumbLocPath = string.Empty;
        private string m_PicLocPath = string.Empty;

        private string m_ThumbiPath = string.Empty;
        private string m_PiciPath = string.Empty;

        private long m_fileSize;

        #endregion

        #region 属性

        public string ThumbLocPath
        {
            get
            {
                return m_ThumbLocPath;
            }

            set
            {
                m_ThumbLocPath = value;
            }
        }

        public string PicLocPath
        {
            get
            {
                return m_PicLocPath;
            }

            set
            {
                m_PicLocPath = value;
            }
        }

        public string ThumbiPath
        {
            get
            {
                return m_ThumbiPath;
            }

            set
            {
                m_ThumbiPath = value;
            }
        }

        public string PiciPath
        {
            get
            {
                return m_PiciPath;
            }

            set
            {
                m_PiciPath = value;
            }
        }

        /// <summary>
        /// FileSize is held on its own and is not refreshed when a path changes.
        /// </summary>
        public long FileSize
        {
            get
            {
                return m_fileSize;
            }

            set
            {
                m_fileSize = value;
            }
        }

        #endregion
    }
}
