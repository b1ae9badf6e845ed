/*
 * One part of a multimedia message: its type, file name, data and optional preview data.
 */
using System;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// 彩信的单个项目类
    /// </summary>
    public class MMSItem
    {
        private MMSItemType mType = MMSItemType.Unknown;

        public MMSItemType Type
        {
            get { return mType; }
            set { mType = value; }
        }

        private string mFileName = String.Empty;

        public string FileName
        {
            // FileName has no setter, so the name is fixed at construction.
            get { return mFileName; }
        }

        private byte[] mData;

        public byte[] Data
        {
            get { return mData; }
            set { mData = value; }
        }

        private byte[] mPreviewData;

        public byte[] PreviewData
        {
            get { return mPreviewData; }
            set { mPreviewData = value; }
        }

        /// <summary>
        /// Leaves PreviewData null.
        /// </summary>
        public MMSItem(MMSItemType t, string filename, byte[] data)
            : this(t, filename, data, null)
        {
        }

        public MMSItem(MMSItemType t, string filename, byte[] data, byte[] predata)
        {
            mType = t;
            // Strips every leading '<' and trailing '>', so "<img1.jpg>" is stored as "img1.jpg".
            // A null filename throws NullReferenceException here.
            mFileName = filename.TrimStart('<').TrimEnd('>');

            mData = data;
            mPreviewData = predata;
        }
    }
}
