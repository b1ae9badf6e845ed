/*
 * Reads and writes the album list, whose header's second word is the number of albums, not a byte
 * size. LoadItem reads that many albums after the header, and WriteItem stores the current count
 * without patching a size.
 */
using System.IO;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// The album list (mhla): its header counts the albums (mhia) that follow it.
    /// </summary>
    internal partial class TrackAlbumListRecord
    {
        public override void LoadItem(iPodDatabase db, BinaryReader reader)
        {
            long start = reader.BaseStream.Position;
            this.ReadHeader(reader);
            reader.BaseStream.Position = start + this.HeaderSize;
            albums = this.LoadItems(db, reader, this.TotalSize, isbe => new TrackAlbumItemRecord(isbe));
        }

        public override void WriteItem(iPodDatabase db, BinaryWriter writer)
        {
            long start = this.BeginItem(writer, albums.Count);
            this.EndHeader(writer, start);
            WriteItems(db, writer, albums);
        }
    }
}
