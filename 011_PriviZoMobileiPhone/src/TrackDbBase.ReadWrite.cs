using System;
using System.Collections.Generic;
using System.IO;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// A record of the music database: its four-letter tag, the size of its header (set by each
    /// record's constructor), its total size with its children (a list's count of records
    /// instead), its fields, zeros to the end of the header, then its children.
    /// </summary>
    internal abstract partial class TrackDbBase
    {
        /// <summary>
        /// Reads the tag, the header's size and the total size. A record that has no name yet
        /// takes the tag it finds.
        /// </summary>
        protected void ReadHeader(BinaryReader reader)
        {
            this.Name = ReadTag(reader, this.Name, this.IsBE);
            this.HeaderSize = ReadInt32(reader);
            this.TotalSize = ReadInt32(reader);
        }

        /// <summary>
        /// Reads count records, made by create, one after another.
        /// </summary>
        protected List<T> LoadItems<T>(iPodDatabase db, BinaryReader reader, int count, Func<bool, T> create) where T : TrackDbBase
        {
            List<T> items = new List<T>();
            for (int i = 0; i < count; i++)
            {
                T item = create(this.IsBE);
                item.LoadItem(db, reader);
                items.Add(item);
            }
            return items;
        }

        protected static void WriteItems(iPodDatabase db, BinaryWriter writer, IEnumerable<TrackDbBase> items)
        {
            foreach (TrackDbBase item in items)
            {
                item.WriteItem(db, writer);
            }
        }

        /// <summary>
        /// Writes the tag, the header's size and the second word (0 for a total size that
        /// EndItem fills in); returns where the record starts.
        /// </summary>
        protected long BeginItem(BinaryWriter writer, int second)
        {
            long start = writer.BaseStream.Position;
            WriteTag(writer, this.Name, this.IsBE);
            writer.Write(this.HeaderSize);
            writer.Write(second);
            return start;
        }

        /// <summary>
        /// Fills the rest of the header with zeros.
        /// </summary>
        protected void EndHeader(BinaryWriter writer, long start)
        {
            writer.Write(new byte[start + this.HeaderSize - writer.BaseStream.Position]);
        }

        /// <summary>
        /// Writes the record's total size into its header.
        /// </summary>
        protected void EndItem(BinaryWriter writer, long start)
        {
            this.TotalSize = PatchTotal(writer, start);
        }
    }
}
