using System;

namespace PriviZo.Mobile.iPhone
{
	internal partial class iPodDataSet : TrackDbBase
	{
		#region Constructors

		/// <summary>
		/// Sets only the name and the header size. Type keeps its default value, and both lists stay null.
		/// </summary>
		public iPodDataSet(bool isbe)
			: base (isbe)
		{
			this.Name = "mhsd";
			this.HeaderSize = 0x60;
		}

		public iPodDataSet(DataSetType type, bool isbe)
			:this(isbe)
		{
			this.Type = type;
			// Library datasets get only a TrackList, and every other type gets only a
			// PlaylistCollection; the unused field stays null.
			if (this.Type == DataSetType.Library)
			{
				this.TrackList = new TrackList(isbe);
			}
			else
			{
				this.PlaylistList = new PlaylistCollection(isbe);
			}
		}
		#endregion
		byte[] data;
		public DataSetType Type;
		public TrackList TrackList;
		public PlaylistCollection PlaylistList;
		public TrackAlbumListRecord AlbumList;
		public Playlist Library { get; }
	}
}
