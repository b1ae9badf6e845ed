using System;
using System.IO;
using System.IO.Compression;

namespace PriviZo.Mobile.iPhone
{
    internal abstract class ItemBase
    {
        /// <summary>
        /// Every padding block is eight zero bytes, because a new byte array starts zeroed.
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
        /// <summary>
        /// buf must hold eight bytes from offset, four for ToInt32 and two for ToInt16; otherwise
        /// BitConverter throws.
        /// </summary>
        public long ToInt64(byte[] buf, int offset)
        {
            return MaybeSwap(BitConverter.ToInt64(buf, offset));
        }

        /// <summary>
        /// Reads in BitConverter's native order, then hands the value and IsBE to
        /// iPodUtility.MaybeSwap, which decides on any byte swap.
        /// </summary>
        public int ToInt32(byte[] buf, int offset)
        {
            return MaybeSwap(BitConverter.ToInt32(buf, offset));
        }

        /// <summary>
        /// The signed bits are reinterpreted as unsigned: an int of -1 reads as 4294967295, and a
        /// short of -1 reads as 65535.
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
