/*
 * An "mhlp" list of playlists that starts out holding a master playlist named "iPhone". Playlists
 * are read by index or through a read-only wrapper, and removed by reference.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections;

namespace PriviZo.Mobile.iPhone
{
	internal partial class PlaylistCollection : TrackDbBase, IEnumerable
	{
		private List<Playlist> playlists = new();
		public Playlist this[int index]
		{
			get
			{
				return this.playlists[index];
			}
		}
		public ReadOnlyCollection<Playlist> Playlists => new(playlists);

		public PlaylistCollection(bool isbe)
			: base(isbe)
		{
			// The master is built as a library playlist, so it sits at index 0 after construction.
			Playlist rec = new (true, isbe);
			rec.IsMaster = true;
			rec.PlaylistName = "iPhone";
			playlists.Add(rec);
			this.Name = "mhlp";
			this.HeaderSize = 0x5c;
		}

		public void RemovePlaylist(Playlist record)
		{
			// Removes the first matching reference; a playlist that is not in the list is ignored.
			playlists.Remove(record);
		}
	}
}
