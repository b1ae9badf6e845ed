/*
 * A BinaryWriter that writes 16-, 32- and 64-bit integers in the byte order chosen at
 * construction, passing each one through iPodUtility.MaybeSwap; other types go to BinaryWriter
 * unchanged.
 */
using System.IO;

namespace PriviZo.Mobile.iPhone
{
    internal class EndianBinaryWriter : BinaryWriter
    {
        private bool isbe = false;
        public EndianBinaryWriter(Stream stream, bool isbe)
            : base(stream)
        {
            this.isbe = isbe;
        }

        /// <summary>
        /// Casts to the signed overload so that unsigned values take the same swapping path. The
        /// bit pattern is kept, so 0xFFFFFFFF is written with the bytes of -1.
        /// </summary>
        public override void Write(uint val)
        {
            this.Write((int)val);
        }

        public override void Write(ushort val)
        {
            this.Write((short)val);
        }

        public override void Write(int val)
        {
            base.Write(iPodUtility.MaybeSwap(val, this.isbe));
        }

        public override void Write(short val)
        {
            base.Write(iPodUtility.MaybeSwap(val, this.isbe));
        }

        public override void Write(long val)
        {
            base.Write(iPodUtility.MaybeSwap(val, this.isbe));
        }
    }
}
