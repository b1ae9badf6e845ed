using System;
using System.Collections.Generic;
using System.IO.Compression;
using ndUtility.Imaging;
using System.Runtime.CompilerServices;

namespace PriviZo.Mobile.iPhone
{
    public class iPodUtility
    {
        #region Artwork Helper Functions

        /// <summary>
        /// Maps a correlation id to its thumbnail format; Thumbnail resolves Format through it.
        /// </summary>
        static Dictionary<int, ThumbFormat> artwork_formats = new Dictionary<int, ThumbFormat>
        {
            // Photos: the browser's thumbnail and a larger one; album artwork: two square sizes.
            { 3004, new ThumbFormat(3004, 55, 55, 56, 55, 56 * 55 * 2, 56 * 55 * 2, PackFormat.Rgb565, 0) },
            { 3011, new ThumbFormat(3011, 79, 79, 80, 79, 80 * 79 * 2, 80 * 79 * 2, PackFormat.Rgb565, 0) },
            { 3001, new ThumbFormat(3001, 128, 128, 128, 128, 128 * 128 * 2, 128 * 128 * 2, PackFormat.Rgb565, 0) },
            { 3006, new ThumbFormat(3006, 64, 64, 64, 64, 64 * 64 * 2, 64 * 64 * 2, PackFormat.Rgb565, 0) },
        };

        /// <summary>
        /// The thumbnail format of a correlation id, or null for an id that no format has.
        /// </summary>
        public static ThumbFormat LookupThumbFormat(int correlationId)
        {
            ThumbFormat format;
            return artwork_formats.TryGetValue(correlationId, out format) ? format : null;
        }

        #endregion
        #region Date Util

        /// <summary>
        /// The databases count time in seconds from the start of 1904.
        /// </summary>
        private static DateTime startDate = new DateTime(1904, 1, 1);

        public static uint ToMacTime(DateTime date)
        {
            return (uint)(date - startDate).TotalSeconds;
        }

        public static DateTime FromMacTime(uint seconds)
        {
            return startDate.AddSeconds(seconds);
        }
        #endregion

        #region Endian Util

        public static short MaybeSwap(short val, bool isbe)
        {
            return isbe ? System.Net.IPAddress.HostToNetworkOrder(val) : val;
        }

        public static int MaybeSwap(int val, bool isbe)
        {
            return isbe ? System.Net.IPAddress.HostToNetworkOrder(val) : val;
        }

        public static long MaybeSwap(long val, bool isbe)
        {
            return isbe ? System.Net.IPAddress.HostToNetworkOrder(val) : val;
        }

        /// <summary>
        /// Reverses a copy of the bytes when isbe; otherwise returns them as they are.
        /// </summary>
        public static byte[] MaybeSwap(byte[] val, bool isbe)
        {
            if (!isbe)
            {
                return val;
            }
            byte[] swapped = (byte[])val.Clone();
            Array.Reverse(swapped);
            return swapped;
        }
        #endregion
    }
}
