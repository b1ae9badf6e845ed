/*
 * Reads and writes the playlist list, whose header's second word is the number of playlists rather
 * than a byte size. LoadItem reads that many playlists right after the header, and WriteItem
 * stores the current count and patches no total size.
 */
using System.Collections;
using System.IO;

namespace PriviZo.Mobile.iPhone
{
	/// <summary>
	/// The playlist list (mhlp): its header counts the playlists that follow it.
	/// </summary>
	internal partial class PlaylistCollection
	{
		public void Add(Playlist record)
		{
			playlists.Add(record);
		}

		public IEnumerator GetEnumerator()
		{
			return playlists.GetEnumerator();
		}

		public override void LoadItem(iPodDatabase db, BinaryReader reader)
		{
			long start = reader.BaseStream.Position;
			this.ReadHeader(reader);
			reader.BaseStream.Position = start + this.HeaderSize;
			playlists = this.LoadItems(db, reader, this.TotalSize, isbe => new Playlist(false, isbe));
		}

		public override void WriteItem(iPodDatabase db, BinaryWriter writer)
		{
			long start = this.BeginItem(writer, playlists.Count);
			this.EndHeader(writer, start);
			WriteItems(db, writer, playlists);
		}
	}
}
