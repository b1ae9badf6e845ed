/*
 * Reads and writes an image item record's fields and its detail children in the photo database's
 * binary layout. On read, the first field, a count, is discarded, and children are read by byte
 * size. On write, that count is recomputed from the thumbnail names plus one if there is a
 * full-size file name. Children are written as one thumbnail container per name, followed by the
 * image container when there is a full-size name.
 */
using System.IO;

namespace PriviZo.Mobile.iPhone
{
    internal partial class ImageItem
    {
        /// <summary>
        /// Adds a thumbnail's name record; it is also kept among the new names.
        /// </summary>
        public void AddName(ImageName name)
        {
            this.names.Add(name);
            this.newNames.Add(name);
        }

        /// <summary>
        /// A null or empty file name means no full-size container is written and none is counted.
        /// </summary>
        bool HasFullName
        {
            get { return !string.IsNullOrEmpty(FullName.FileName); }
        }

        protected override void ReadFields(BinaryReader reader)
        {
            // The count read here is skipped; ReadChildren stops by byte position instead.
            ReadInt32(reader);
            Id = ReadInt32(reader);
            TrackId = ReadInt64(reader);
            unk1 = ReadInt32(reader);
            Rating = ReadInt32(reader);
            unk2 = ReadInt32(reader);
            // Dates are stored as unsigned 32-bit Mac times, so the signed value read is cast
            // back.
            OriginalDate = iPodUtility.FromMacTime((uint)ReadInt32(reader));
            DigitizedDate = iPodUtility.FromMacTime((uint)ReadInt32(reader));
            SourceImageSize = ReadInt32(reader);
        }

        protected override void WriteFields(BinaryWriter writer)
        {
            // For example, 3 thumbnails plus a full-size file name gives 4.
            writer.Write(names.Count + (HasFullName ? 1 : 0));
            writer.Write(Id);
            writer.Write(TrackId);
            writer.Write(unk1);
            writer.Write(Rating);
            writer.Write(unk2);
            writer.Write(iPodUtility.ToMacTime(OriginalDate));
            writer.Write(iPodUtility.ToMacTime(DigitizedDate));
            writer.Write(SourceImageSize);
        }

        /// <summary>
        /// The children are detail records: one container for each thumbnail, and one for the
        /// full-size picture where it has a file.
        /// </summary>
        protected override void ReadChildren(BinaryReader reader)
        {
            // newNames is not cleared, so names added before a re-read stay among the new names.
            this.names.Clear();
            // The end is the current position less HeaderSize plus TotalSize; for example, 200 −
            // 80 + 600 = 720. Details are read until the stream reaches that point.
            long end = reader.BaseStream.Position - HeaderSize + TotalSize;
            while (reader.BaseStream.Position < end)
            {
                PhotoDetail detail = new PhotoDetail(IsBE);
                detail.Read(reader);
                if (detail.Type == PhotoDetailType.ImageContainer)
                {
                    // If more than one image container appears, the last one read wins.
                    FullName = detail.Image;
                }
                else
                {
                    // Every detail other than the full-size container is kept as a thumbnail name,
                    // whatever its type.
                    this.names.Add(detail.Image);
                }
            }
        }

        protected override void WriteChildren(BinaryWriter writer)
        {
            foreach (ImageName name in names)
            {
                new PhotoDetail(IsBE) { Type = PhotoDetailType.ThumbnailContainer, Image = name }.Write(writer);
            }
            // The full-size container always goes after the thumbnails, so a record that had it
            // first comes out reordered.
            if (HasFullName)
            {
                new PhotoDetail(IsBE) { Type = PhotoDetailType.ImageContainer, Image = FullName }.Write(writer);
            }
        }
    }
}
