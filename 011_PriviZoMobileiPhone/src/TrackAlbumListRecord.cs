/*
 * An "mhla" list of album records with add, remove and clear operations, exposed through a
 * read-only view.
 */
using System.Collections.ObjectModel;
using System.Collections.Generic;

namespace PriviZo.Mobile.iPhone
{
    internal partial class TrackAlbumListRecord : TrackDbBase
    {
        private List<TrackAlbumItemRecord> albums = new();

        public TrackAlbumListRecord(bool isbe)
            : base(isbe)
        {
            this.Name = "mhla";
            this.HeaderSize = 0x5c;
        }

        public ReadOnlyCollection<TrackAlbumItemRecord> Albums => new(albums);

        public void Clear()
        {
            // Removes from the end so that no element shifts; the list ends up empty, just as with
            // List.Clear.
            for (var i = this.albums.Count-1; i >= 0; i--)
            {
                this.albums.RemoveAt(i);
            }
        }

        public void Remove(TrackAlbumItemRecord item)
        {
            // Only the first matching reference is removed; an absent album is ignored.
            this.albums.Remove(item);
        }

        public void Add(TrackAlbumItemRecord item)
        {
            this.albums.Add(item);
        }
    }
}
