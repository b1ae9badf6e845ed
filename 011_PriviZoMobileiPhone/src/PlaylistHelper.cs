using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// One playlist of the music database, with its tracks in order.
    /// </summary>
    public class PlaylistHelper
    {
        Playlist record;
        iPodDBHelper dbhelper;

        public int Id
        {
            get { return record.Id; }
        }

        public string Name
        {
            get { return record.PlaylistName; }
            set { record.PlaylistName = value; }
        }

        public bool IsMaster
        {
            get { return record.IsMaster; }
        }

        /// <summary>
        /// The tracks of the playlist's items; an item whose track the database hasn't is left out.
        /// </summary>
        public ReadOnlyCollection<TrackHelper> Tracks
        {
            get
            {
                List<TrackHelper> tracks = record.Items.Select(item => dbhelper.LookupTrack(item.TrackId)).Where(track => track != null).ToList();
                return new ReadOnlyCollection<TrackHelper>(tracks);
            }
        }

        internal Playlist Record
        {
            get { return record; }
        }

        internal PlaylistHelper(Playlist record, iPodDBHelper dbhelper)
        {
            this.record = record;
            this.dbhelper = dbhelper;
        }

        public void AddTrack(TrackHelper track)
        {
            PlaylistItemDetail item = record.CreateItem();
            item.TrackId = track.Id;
            record.AddItem(item);
        }

        /// <summary>
        /// Removes every item of the track.
        /// </summary>
        public void RemoveTrack(TrackHelper track)
        {
            foreach (PlaylistItemDetail item in record.Items.Where(item => item.TrackId == track.Id).ToList())
            {
                record.RemoveItem(item);
            }
        }
    }
}
