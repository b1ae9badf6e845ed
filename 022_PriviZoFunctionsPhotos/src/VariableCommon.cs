/*
 * Static values shared by the whole application: an image count and the selected image index.
 * ImageViewControl's CurrSelImageIndex setter also writes here, so the index mirrors the viewer's
 * latest selection. There is no locking.
 */
namespace PriviZo.Functions.Photos
{
    using System.ComponentModel;

    public static class VariableCommon
    {
        private static int m_ImageIndexCount;
        private static int m_CurrSelImageIndex;

        public static void Dispose()
        {
        }

        [Description("等待浏览的ImageList列表")]
        public static int ImageIndexCount
        {
            get
            {
                return m_ImageIndexCount;
            }
            set
            {
                m_ImageIndexCount = value;
            }
        }

        /// <summary>
        /// Also set by ImageViewControl.CurrSelImageIndex, so it matches the viewer's index after
        /// each assignment there.
        /// </summary>
        [Description("当前选中的Image索引")]
        public static int CurrSelImageIndex
        {
            get
            {
                return m_CurrSelImageIndex;
            }
            set
            {
                m_CurrSelImageIndex = value;
            }
        }
    }
}
