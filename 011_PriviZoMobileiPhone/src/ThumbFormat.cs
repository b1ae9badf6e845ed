/*
 * An immutable description of one thumbnail format: its correlation id, real and apple widths and
 * heights, byte size, occupied space, pixel packing and rotation. The constructor fixes all
 * values, and they are exposed read-only. iPodUtility keeps a table of these formats keyed by
 * correlation id.
 */
using ndUtility.Imaging;

namespace PriviZo.Mobile.iPhone
{
    public class ThumbFormat
    {
        /// <summary>
        /// Parameters come in the order real width, real height, apple width, apple height, which
        /// differs from the field order below. Example from the table: 3004 has 55×55 real and
        /// 56×55 apple, with a size of 56·55·2 = 6160 bytes for 2-byte RGB565 pixels.
        /// </summary>
        public ThumbFormat(int correlationId, short realwidth, short realheight, short applewidth, short appleheight, int size, int occupyspace, PackFormat pformat, int rotation )
        {
            this.realwidth = realwidth;
            this.realheight = realheight;
            this.applewidth = applewidth;
            this.appleheight = appleheight;
            this.correlationId = correlationId;
            this.size = size;
            this.pformat = pformat;
            this.rotation = rotation;
            this.occupyspace = occupyspace;
        }
        private short realwidth;
        private short applewidth;
        private short realheight;
        private short appleheight;
        private int correlationId;
        private int size;
        private PackFormat pformat;
        private int rotation;
        private int occupyspace;

        public int OccupySpace => occupyspace;
        public short RealWidth => realwidth;
        public short AppleWidth => applewidth;
        public short RealHeight => realheight;
        public short AppleHeight => appleheight;
        public int Size => size;
        public PackFormat PackFormat => pformat;

        public int Rotation => rotation;

        public int CorrelationId => correlationId;
    }
}
