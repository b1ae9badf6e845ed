/*
 * An "mhip" playlist entry that links a track id to a position and a timestamp. The position is
 * not a field of its own. The constructor creates a Misc detail record as the first detail, and
 * Position reads and writes that record's Position, which starts at 1.
 */
using System;
using System.Collections.Generic;
using System.IO.Compression;

namespace PriviZo.Mobile.iPhone
{
    internal partial class PlaylistItemDetail : TrackDbBase
    {
        #region unk

        int unk1;
        int unk2;

        #endregion
        CommonMhod posrec;
        private List<CommonMhod> details = new();

        public int TrackId;
        public int Position
        {
            get
            {
                return this.posrec.Position;
            }
            set
            {
                this.posrec.Position = value;
            }
        }
        public int Timestamp;
        public PlaylistItemDetail(bool isbe)
            : base(isbe)
        {
            this.Name = "mhip";
            this.HeaderSize = 0x4c;
            posrec = new CommonMhod(isbe);
            posrec.Type = DetailType.Misc;
            this.details.Add(posrec);
        }
    }
}
