/*
 * Reads and writes one album record. Its header holds only the count of its detail records, which
 * follow the header in order. The total size is patched after they are written.
 */
using System.IO;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// An album (mhia): its header counts its details (the album's name, its artist, ...).
    /// </summary>
    internal partial class TrackAlbumItemRecord
    {
        public override void LoadItem(iPodDatabase db, BinaryReader reader)
        {
            long start = reader.BaseStream.Position;
            this.ReadHeader(reader);
            int count = ReadInt32(reader);
            reader.BaseStream.Position = start + this.HeaderSize;
            details = this.LoadItems(db, reader, count, isbe => new CommonMhod(isbe));
            // Lands on the record's end by its total size, past any bytes the details did not
            // consume.
            reader.BaseStream.Position = start + this.TotalSize;
        }

        public override void WriteItem(iPodDatabase db, BinaryWriter writer)
        {
            long start = this.BeginItem(writer, 0);
            writer.Write(details.Count);
            this.EndHeader(writer, start);
            WriteItems(db, writer, details);
            this.EndItem(writer, start);
        }
    }
}
