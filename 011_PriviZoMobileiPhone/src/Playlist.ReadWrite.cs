/*
 * Reads and writes a playlist record. LoadItem parses the header fields and sorts each following
 * detail into string details or other details by peeking at its type. It then makes sure a title
 * detail exists and loads the items. WriteItem writes the same fields back, then the string
 * details, the other details and the items, and patches the total size last. InsertItem and
 * RemoveItem edit the item list that WriteItem counts and writes.
 */
using System.IO;
using System.Linq;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// A playlist (mhyp): its flags and id in the header, then its string details (the name),
    /// its other details (kept as they were read), then its items.
    /// </summary>
    internal partial class Playlist
    {
        /// <summary>
        /// Inserts an item at an index; -1 appends it.
        /// </summary>
        public void InsertItem(int index, PlaylistItemDetail rec)
        {
            // Any negative index appends, not only -1; List.Insert rejects an index past the end.
            if (index < 0)
            {
                this.playlistItems.Add(rec);
            }
            else
            {
                this.playlistItems.Insert(index, rec);
            }
        }

        public void RemoveItem(PlaylistItemDetail rec)
        {
            // List.Remove drops only the first matching item and does nothing if the item is
            // absent.
            this.playlistItems.Remove(rec);
        }

        public override void LoadItem(iPodDatabase db, BinaryReader reader)
        {
            long start = reader.BaseStream.Position;
            this.ReadHeader(reader);
            int detailCount = ReadInt32(reader);
            int itemCount = ReadInt32(reader);
            // Only the value 1 counts as master; the next three bytes are padding that WriteItem
            // writes back as zeros.
            this.IsMaster = reader.ReadByte() == 1;
            reader.ReadBytes(3);
            this.Timestamp = ReadInt32(reader);
            this.Id = (int)ReadInt64(reader);
            this.unk1 = ReadInt32(reader);
            // This short is skipped on reading; WriteItem recomputes it as the count of string
            // details.
            ReadInt16(reader);
            this.IsPodcast = ReadInt16(reader) == 1;
            this.Order = (SortOrder)ReadInt32(reader);
            // Jumps past any header bytes not parsed here, so a header larger than these fields
            // still loads.
            reader.BaseStream.Position = start + this.HeaderSize;
            this.stringDetails.Clear();
            this.otherDetails.Clear();
            for (int i = 0; i < detailCount; i++)
            {
                long at = reader.BaseStream.Position;
                // A detail's type is the word after its tag, header size and total size (4 bytes
                // each), so it sits at byte 12. The position is then set back so the detail loads
                // from its own start.
                reader.BaseStream.Position = at + 12;
                DetailType type = (DetailType)ReadInt32(reader);
                reader.BaseStream.Position = at;
                if (CommonMhod.IsStringType(type))
                {
                    CommonMhod detail = new CommonMhod(this.IsBE);
                    detail.LoadItem(db, reader);
                    this.stringDetails.Add(detail);
                }
                else
                {
                    UnknownMhod detail = new UnknownMhod(this.IsBE);
                    detail.LoadItem(db, reader);
                    this.otherDetails.Add(detail);
                }
            }
            this.nameRecord = this.stringDetails.Find(detail => detail.Type == DetailType.Title);
            if (this.nameRecord == null)
            {
                // A playlist with no title detail gets an empty one, so the name always has a
                // record to be set into and is always written out.
                this.nameRecord = new CommonMhod(DetailType.Title, null, this.IsBE);
                this.stringDetails.Add(this.nameRecord);
            }
            this.playlistItems = this.LoadItems(db, reader, itemCount, isbe => new PlaylistItemDetail(isbe));
            // Sets the position to the record's end whatever the children consumed, so trailing
            // bytes are skipped.
            reader.BaseStream.Position = start + this.TotalSize;
        }

        public override void WriteItem(iPodDatabase db, BinaryWriter writer)
        {
            long start = this.BeginItem(writer, 0);
            // The detail count covers both lists. String details are written before the others, so
            // details read in mixed order come back grouped.
            writer.Write(this.stringDetails.Count + this.otherDetails.Count);
            writer.Write(this.playlistItems.Count);
            writer.Write((byte)(this.IsMaster ? 1 : 0));
            writer.Write(new byte[3]);
            writer.Write(this.Timestamp);
            writer.Write((long)this.Id);
            writer.Write(this.unk1);
            writer.Write((short)this.stringDetails.Count);
            writer.Write((short)(this.IsPodcast ? 1 : 0));
            writer.Write((int)this.Order);
            this.EndHeader(writer, start);
            WriteItems(db, writer, this.stringDetails);
            WriteItems(db, writer, this.otherDetails.Cast<TrackDbBase>());
            WriteItems(db, writer, this.playlistItems);
            this.EndItem(writer, start);
        }
    }
}
