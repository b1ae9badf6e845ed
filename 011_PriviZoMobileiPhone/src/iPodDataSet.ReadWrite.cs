using System.IO;

namespace PriviZo.Mobile.iPhone
{
	/// <summary>
	/// A data set (mhsd): its type in the header, then the list it holds: the tracks, the
	/// playlists (also the podcasts' and the smart playlists' copies) or the albums. A set of any
	/// other type is kept as it was read.
	/// </summary>
	internal partial class iPodDataSet
	{
		public override void LoadItem(iPodDatabase db, BinaryReader reader)
		{
			long start = reader.BaseStream.Position;
			this.ReadHeader(reader);
			this.Type = (DataSetType)ReadInt32(reader);
			reader.BaseStream.Position = start + this.HeaderSize;
			switch (this.Type)
			{
				case DataSetType.Library:
					this.TrackList = new TrackList(this.IsBE);
					this.TrackList.LoadItem(db, reader);
					break;
				case DataSetType.Playlist:
				case DataSetType.PlaylistDuplicate:
				case DataSetType.PlaylistDuplicateDuplicate:
					this.PlaylistList = new PlaylistCollection(this.IsBE);
					this.PlaylistList.LoadItem(db, reader);
					break;
				case DataSetType.AlbumList:
					this.AlbumList = new TrackAlbumListRecord(this.IsBE);
					this.AlbumList.LoadItem(db, reader);
					break;
				default:
					this.data = reader.ReadBytes(this.TotalSize - this.HeaderSize);
					break;
			}
			reader.BaseStream.Position = start + this.TotalSize;
		}

		public override void WriteItem(iPodDatabase db, BinaryWriter writer)
		{
			long start = this.BeginItem(writer, 0);
			writer.Write((int)this.Type);
			this.EndHeader(writer, start);
			TrackDbBase list = (TrackDbBase)this.TrackList ?? (TrackDbBase)this.PlaylistList ?? this.AlbumList;
			if (list != null)
			{
				list.WriteItem(db, writer);
			}
			else
			{
				writer.Write(this.data);
			}
			this.EndItem(writer, start);
		}
	}
}
