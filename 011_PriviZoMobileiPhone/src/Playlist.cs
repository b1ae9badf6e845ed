/*
 * An "mhyp" playlist record. It holds string detail records, other detail records and the items it
 * plays. The first string detail is the name record created in the constructor, and PlaylistName
 * reads and writes that record's Value, so renaming changes the record in place. Items are added
 * through AddItem and exposed read-only. CreateItem only builds an item with this playlist's byte
 * order; it does not add it.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO.Compression;

namespace PriviZo.Mobile.iPhone
{
    internal partial class Playlist : TrackDbBase
    {
        #region unk

        int unk1;

        #endregion

        private List<CommonMhod> stringDetails = new();
        private List<ItemBase> otherDetails = new();

        private List<PlaylistItemDetail> playlistItems = new();

        bool isLibrary;
        /// <summary>
        /// The same object as stringDetails[0]; if one is replaced without the other, PlaylistName
        /// no longer changes the stored record.
        /// </summary>
        CommonMhod nameRecord;

        public bool IsMaster = false;
        public int Timestamp;
        public int Id;
        public bool IsPodcast;
        public SortOrder Order = SortOrder.Manual;

        /// <summary>
        /// Each read returns a new wrapper over the live item list.
        /// </summary>
        public ReadOnlyCollection<PlaylistItemDetail> Items => new(playlistItems);

        public Playlist(bool isLibrary, bool isbe)
            : base(isbe)
        {
            this.isLibrary = isLibrary;
            this.Name = "mhyp";
            this.HeaderSize = 0x6c;
            this.nameRecord = new CommonMhod(DetailType.Title, null, isbe);
            this.stringDetails.Add(this.nameRecord);
        }

        /// <summary>
        /// Empties only the items; the name record and the other details stay.
        /// </summary>
        public void Clear()
        {
            this.playlistItems.Clear();
        }

        public void AddItem(PlaylistItemDetail rec)
        {
            this.InsertItem(-1, rec);
        }

        public PlaylistItemDetail CreateItem()
        {
            return new PlaylistItemDetail(IsBE);
        }

        public string PlaylistName { get => nameRecord.Value; set => nameRecord.Value = value; }
    }
}
