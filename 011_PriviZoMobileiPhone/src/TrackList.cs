/*
 * An "mhlt" list of tracks, keyed and sorted by track id.
 */
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace PriviZo.Mobile.iPhone
{
    internal partial class TrackList : TrackDbBase, IEnumerable
    {
        /// <summary>
        /// Wraps SortedList.Values, which is a live view, so Tracks stays in id order and reflects
        /// every change without being rebuilt.
        /// </summary>
        public ReadOnlyCollection<Track> Tracks { get; }

        private SortedList<int, Track> tracks = new();

        public TrackList(bool isbe)
            : base(isbe)
        {
            this.Name = "mhlt";
            this.HeaderSize = 0x5c;
            this.Tracks = new ReadOnlyCollection<Track>(tracks.Values);
        }

        public void Remove(int id)
        {
            // An id that is not in the list is ignored.
            tracks.Remove(id);
        }

        public int IndexOf(int id)
        {
            // Returns the track's position in id order, or -1 if the id is absent.
            return tracks.IndexOfKey(id);
        }
    }
}
