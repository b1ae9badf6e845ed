/*
 * An "mhod" detail record of the track database. It carries a detail type, a string value, an
 * index type, sort info and a position, and takes its byte order from the constructor flag.
 */
using System;
using System.Text;

namespace PriviZo.Mobile.iPhone
{
    internal partial class CommonMhod : TrackDbBase
    {
        /// <summary>
        /// UTF-16 little-endian with no byte order mark, shared by every instance.
        /// </summary>
        private static UnicodeEncoding encoding = new UnicodeEncoding(false, false);

        #region unk

        int unk1;
        int unk2;
        int unk3;

        #endregion

        byte[] chapterData;
        public DetailType Type;
        public string Value;
        public IndexType IndexType;
        public byte[] LibrarySortInfo;
        byte[] genericData;
        /// <summary>
        /// Starts at 1. PlaylistItemDetail reads and writes its own position through this field.
        /// </summary>
        public int Position = 1;

        public CommonMhod(bool isbe)
            : base(isbe)
        {
            this.Name = "mhod";
            this.HeaderSize = 24;
        }

        /// <summary>
        /// Chains to the other constructor, so Name and HeaderSize are set before the type and
        /// value.
        /// </summary>
        public CommonMhod(DetailType type, string value, bool isbe)
            : this(isbe)
        {
            this.Type = type;
            this.Value = value;
        }
    }
}
