/*
 * Base class for every database record. Each record has a four-letter name, a header size, a total
 * size and a byte order flag. Its helpers read numbers from byte arrays or a BinaryReader and pass
 * them through iPodUtility.MaybeSwap, which applies IPAddress.HostToNetworkOrder when IsBE.
 * ReadTag and WriteTag handle a record's tag, reversing its four bytes for big-endian data.
 * PatchTotal fills in a record's total size after its body is written, so a writer must note the
 * start position before writing the record.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Text;

namespace PriviZo.Mobile.iPhone
{
    internal abstract class ItemBase
    {
        /// <summary>
        /// The number of zero bytes that WritePadding emits.
        /// </summary>
        public const int PadLength = 8;
        public string Name;
        public int HeaderSize;
        public int TotalSize;
        public bool IsBE;

        public ItemBase(bool isbe)
        {
            this.IsBE = isbe;
        }

        protected virtual void WritePadding(BinaryWriter writer)
        {
            writer.Write(new byte[PadLength]);
        }
        #region Endian manip
        public long ToInt64(byte[] buf, int offset)
        {
            return MaybeSwap(BitConverter.ToInt64(buf, offset));
        }

        public int ToInt32(byte[] buf, int offset)
        {
            return MaybeSwap(BitConverter.ToInt32(buf, offset));
        }

        /// <summary>
        /// Reinterprets the signed result, so bytes that read as -1 give 4294967295.
        /// </summary>
        public uint ToUInt32(byte[] buf, int offset)
        {
            return (uint)ToInt32(buf, offset);
        }

        public short ToInt16(byte[] buf, int offset)
        {
            return MaybeSwap(BitConverter.ToInt16(buf, offset));
        }

        public ushort ToUInt16(byte[] buf, int offset)
        {
            return (ushort)ToInt16(buf, offset);
        }

        public short MaybeSwap(short val)
        {
            return iPodUtility.MaybeSwap(val, this.IsBE);
        }

        public int MaybeSwap(int val)
        {
            return iPodUtility.MaybeSwap(val, this.IsBE);
        }

        public long MaybeSwap(long val)
        {
            return iPodUtility.MaybeSwap(val, this.IsBE);
        }

        public byte[] MaybeSwap(byte[] val)
        {
            return iPodUtility.MaybeSwap(val, this.IsBE);
        }

        /// <summary>
        /// Reads a record's four-letter tag; one that isn't the tag expected (when one is) means
        /// the file is not what it should be.
        /// </summary>
        internal static string ReadTag(BinaryReader reader, string expected, bool isbe)
        {
            long start = reader.BaseStream.Position;
            // When isbe is set the four bytes are reversed, so the bytes "dbhm" read as "mhbd".
            string tag = Encoding.ASCII.GetString(iPodUtility.MaybeSwap(reader.ReadBytes(4), isbe));
            // A null expected accepts any tag. The position in the message is that of the tag's
            // first byte.
            if (expected != null && tag != expected)
            {
                throw new InvalidDataException(string.Format("Expected a {0} record at {1}, found {2}.", expected, start, tag));
            }
            return tag;
        }

        internal static void WriteTag(BinaryWriter writer, string tag, bool isbe)
        {
            writer.Write(iPodUtility.MaybeSwap(Encoding.ASCII.GetBytes(tag), isbe));
        }

        /// <summary>
        /// Writes the size of the record that starts at start, up to the writer's position, into
        /// its header's third word; returns that size.
        /// </summary>
        internal static int PatchTotal(BinaryWriter writer, long start)
        {
            // Keeps the end position so it can be restored afterwards; later writes then continue
            // after the record.
            long end = writer.BaseStream.Position;
            // Example: start 100 and end 260 write 160 at offset 108, and the method returns 160.
            writer.BaseStream.Position = start + 8;
            // Goes through the writer's own Write(int), so an EndianBinaryWriter applies its byte
            // order here as well.
            writer.Write((int)(end - start));
            writer.BaseStream.Position = end;
            return (int)(end - start);
        }

        protected int ReadInt32(BinaryReader reader)
        {
            return MaybeSwap(reader.ReadInt32());
        }

        protected short ReadInt16(BinaryReader reader)
        {
            return MaybeSwap(reader.ReadInt16());
        }

        protected long ReadInt64(BinaryReader reader)
        {
            return MaybeSwap(reader.ReadInt64());
        }
        #endregion
    }
}
