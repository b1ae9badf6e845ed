/*
 * Reads and writes one playlist item: a detail count, two words kept as read, the track id and a
 * timestamp in the header, then the details. The position detail is picked out from the details
 * after loading.
 */
using System.IO;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// A playlist's item (mhip): the track's id in the header, the position in a detail after it.
    /// </summary>
    internal partial class PlaylistItemDetail
    {
        public override void LoadItem(iPodDatabase db, BinaryReader reader)
        {
            long start = reader.BaseStream.Position;
            this.ReadHeader(reader);
            int count = ReadInt32(reader);
            this.unk1 = ReadInt32(reader);
            this.unk2 = ReadInt32(reader);
            this.TrackId = ReadInt32(reader);
            this.Timestamp = ReadInt32(reader);
            reader.BaseStream.Position = start + this.HeaderSize;
            this.details = this.LoadItems(db, reader, count, isbe => new CommonMhod(isbe));
            // The first Misc detail becomes the position record; with none, the existing position
            // record is kept.
            this.posrec = this.details.Find(detail => detail.Type == DetailType.Misc) ?? this.posrec;
            reader.BaseStream.Position = start + this.TotalSize;
        }

        public override void WriteItem(iPodDatabase db, BinaryWriter writer)
        {
            long start = this.BeginItem(writer, 0);
            // The count is taken from the details list, so it stays correct after details are
            // added or removed.
            writer.Write(this.details.Count);
            writer.Write(this.unk1);
            writer.Write(this.unk2);
            writer.Write(this.TrackId);
            writer.Write(this.Timestamp);
            this.EndHeader(writer, start);
            WriteItems(db, writer, this.details);
            this.EndItem(writer, start);
        }
    }
}
