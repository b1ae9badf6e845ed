/*
 * Binary image-name record tagged "mhni" that carries size, padding and dimension values. Its file
 * name lives in a child PhotoDetail record of type FileName.
 */
using System;
using System.IO;
using System.Drawing.Imaging;

namespace PriviZo.Mobile.iPhone
{
    internal partial class ImageName : iPhotoDbBase
    {
        PhotoDetail fileDetail;
        public int CorrelationId;//关联ID，约为file name detail id + 1
        public int ImageSize;
        public short VerticalPadding;
        public short HorizontalPadding;
        public short ImageHeight;
        public short ImageWidth;
        public int unknown;
        public int OccupySpace;
        public bool Dirty;

        /// <summary>
        /// Reads and writes through fileDetail, so the name is stored as part of that child record.
        /// </summary>
        public string FileName {
            get { return fileDetail.Value; }
            set { fileDetail.Value = value; }
        }

        public int ThumbnailOffset = -1;

        public ImageName(bool isbe):base(isbe)
        {
            this.Name = "mhni";
            recordPadding = 32;

            fileDetail = new PhotoDetail(IsBE);
            fileDetail.Type = PhotoDetailType.FileName;
                
        }

        /// <summary>
        /// Writes the data at the current ThumbnailOffset, which starts at -1.
        /// </summary>
        public void SetData(Stream stream, byte[] data)
        {
            SetData(stream, data, ThumbnailOffset);
        }
    }
}
