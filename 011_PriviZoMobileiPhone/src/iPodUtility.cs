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
        static Dictionary<int, ThumbFormat> artwork_formats;

        #endregion
        #region Date Util

        private static DateTime startDate;
        #endregion
    }
}
