/*
 * Reads and writes an image name record: its fixed fields, then one file-detail child. SetData
 * puts pixel data into a thumbnail file and updates the offset and size, so the next WriteFields
 * records where the data went.
 */
using System.IO;

namespace PriviZo.Mobile.iPhone
{
    internal partial class ImageName
    {
        /// <summary>
        /// Writes a thumbnail's pixel data into its thumbnail file at offset, and records where it
        /// is and how long it is.
        /// </summary>
        public void SetData(Stream stream, byte[] data, int offset)
        {
            // Writes over whatever the stream already holds at offset. For example, 6400 bytes at
            // 12800 give ThumbnailOffset 12800 and ImageSize 6400.
            stream.Position = offset;
            stream.Write(data, 0, data.Length);
            ThumbnailOffset = offset;
            ImageSize = data.Length;
        }

        protected override void ReadFields(BinaryReader reader)
        {
            // The first int is read and dropped; WriteFields always puts 1 in that slot, whatever
            // was read there.
            ReadInt32(reader);
            CorrelationId = ReadInt32(reader);
            ThumbnailOffset = ReadInt32(reader);
            ImageSize = ReadInt32(reader);
            // The four shorts come in this order: vertical padding, horizontal padding, height,
            // width. WriteFields keeps the same order.
            VerticalPadding = ReadInt16(reader);
            HorizontalPadding = ReadInt16(reader);
            ImageHeight = ReadInt16(reader);
            ImageWidth = ReadInt16(reader);
            unknown = ReadInt32(reader);
            OccupySpace = ReadInt32(reader);
        }

        protected override void WriteFields(BinaryWriter writer)
        {
            writer.Write(1);
            writer.Write(CorrelationId);
            writer.Write(ThumbnailOffset);
            writer.Write(ImageSize);
            writer.Write(VerticalPadding);
            writer.Write(HorizontalPadding);
            writer.Write(ImageHeight);
            writer.Write(ImageWidth);
            writer.Write(unknown);
            writer.Write(OccupySpace);
        }

        protected override void ReadChildren(BinaryReader reader)
        {
            fileDetail.Read(reader);
        }

        protected override void WriteChildren(BinaryWriter writer)
        {
            fileDetail.Write(writer);
        }
    }
}
