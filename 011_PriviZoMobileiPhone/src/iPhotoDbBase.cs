using System.IO;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// One record of the photo (or artwork) database. A record is its four-letter tag, the size of
    /// its header, its total size with its children, its own fields, recordPadding zero bytes to
    /// the end of the header, and then its children. Numbers are little-endian unless IsBE.
    /// </summary>
    internal abstract class iPhotoDbBase : ItemBase
    {
        /// <summary>
        /// The zero bytes that end the header, after the record's fields.
        /// </summary>
        protected int recordPadding;

        protected iPhotoDbBase(bool isbe) : base(isbe)
        {
        }

        protected abstract void ReadFields(BinaryReader reader);

        protected abstract void WriteFields(BinaryWriter writer);

        protected virtual void ReadChildren(BinaryReader reader)
        {
        }

        protected virtual void WriteChildren(BinaryWriter writer)
        {
        }

        /// <summary>
        /// Reads the record that starts at the reader's position and leaves the reader after it.
        /// </summary>
        public void Read(BinaryReader reader)
        {
            long start = reader.BaseStream.Position;
            ReadTag(reader, this.Name, this.IsBE);
            this.HeaderSize = this.ReadInt32(reader);
            this.TotalSize = this.ReadInt32(reader);
            this.ReadFields(reader);
            reader.BaseStream.Position = start + this.HeaderSize;
            this.ReadChildren(reader);
            reader.BaseStream.Position = start + this.TotalSize;
        }

        /// <summary>
        /// Writes the record with its children; the writer swaps numbers when IsBE.
        /// </summary>
        public void Write(BinaryWriter writer)
        {
            long start = writer.BaseStream.Position;
            WriteTag(writer, this.Name, this.IsBE);
            writer.Write(0);
            writer.Write(0);
            this.WriteFields(writer);
            writer.Write(new byte[this.recordPadding]);
            this.HeaderSize = (int)(writer.BaseStream.Position - start);
            this.WriteChildren(writer);
            this.TotalSize = PatchTotal(writer, start);
            long end = writer.BaseStream.Position;
            writer.BaseStream.Position = start + 4;
            writer.Write(this.HeaderSize);
            writer.BaseStream.Position = end;
        }
    }
}
