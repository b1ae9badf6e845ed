/*
 * Presents one image name record of a photo as a thumbnail. Size, paddings, dimensions and
 * occupied space are read and written straight through to that record, so every change lands in
 * the record itself. Format is looked up once, at construction, from the record's correlation id.
 */
using ndUtility.Imaging;

namespace PriviZo.Mobile.iPhone
{
    public class Thumbnail
    {
        PhotoHelper photo;
        ImageName record;

        public PhotoHelper PhotoHelper => photo;

        public int ThumbnailOffset => record.ThumbnailOffset;

        public int Size { get => record.ImageSize; set => record.ImageSize = value; }

        public short VerticalPadding { get => record.VerticalPadding; set => record.VerticalPadding = value; }

        public short HorizontalPadding { get => record.HorizontalPadding; set => record.HorizontalPadding = value; }

        public short Height { get => record.ImageHeight; set => record.ImageHeight = value; }

        public short Width { get => record.ImageWidth; set => record.ImageWidth = value; }
        public int OccupySpace { get => record.OccupySpace; set => record.OccupySpace = value; }

        public ThumbFormat Format { get; }

        internal ImageName Record => record;

        internal Thumbnail(PhotoHelper photo, ImageName record)
        {
            this.photo = photo;
            this.record = record;

            // Ids of zero or less skip the lookup, and an id missing from iPodUtility's table also
            // yields null, so Format can be null. Example: id 3006 gives the 64×64 RGB565 format.
            if (record.CorrelationId > 0)
            {
                this.Format = iPodUtility.LookupThumbFormat(record.CorrelationId);
            }
        }
    }
}
