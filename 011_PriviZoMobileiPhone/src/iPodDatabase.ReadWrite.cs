using System;
using System.IO;
using System.Text;

namespace PriviZo.Mobile.iPhone
{
	/// <summary>
	/// The database (mhbd): its version, id, language and hash in the header, then its data sets.
	/// The track and playlist sets take the places of the new ones; the others are kept after them.
	/// </summary>
	internal partial class iPodDatabase
	{
		/// <summary>
		/// The id for a new track: past every track's id, and from TrackIdStart.
		/// </summary>
		internal int NextTrackId()
		{
			int next = TrackIdStart;
			foreach (Track track in this[DataSetType.Library].TrackList)
			{
				next = Math.Max(next, track.Id + 1);
			}
			return next;
		}

		public override void LoadItem(iPodDatabase db, BinaryReader reader)
		{
			long start = reader.BaseStream.Position;
			this.ReadHeader(reader);
			this.unk1 = ReadInt32(reader);
			this.Version = ReadInt32(reader);
			int count = ReadInt32(reader);
			this.Id = ReadInt64(reader);
			this.unk2 = ReadInt16(reader);
			this.unk3 = ReadInt16(reader);
			this.unk4 = ReadInt32(reader);
			this.unk5 = ReadInt32(reader);
			this.lang = Encoding.ASCII.GetChars(reader.ReadBytes(2));
			this.HashingScheme = ReadInt16(reader);
			this.Hash = reader.ReadBytes(20);
			reader.BaseStream.Position = start + this.HeaderSize;
			this.otherdatasets.Clear();
			for (int i = 0; i < count; i++)
			{
				iPodDataSet set = new iPodDataSet(this.IsBE);
				set.LoadItem(this, reader);
				if (set.Type == DataSetType.Library || set.Type == DataSetType.Playlist)
				{
					this.datasets[(int)set.Type - 1] = set;
				}
				else
				{
					this.otherdatasets.Add(set);
				}
			}
			reader.BaseStream.Position = start + this.TotalSize;
		}

		public override void WriteItem(iPodDatabase db, BinaryWriter writer)
		{
			long start = this.BeginItem(writer, 0);
			writer.Write(this.unk1);
			writer.Write(this.Version);
			writer.Write(this.datasets.Count + this.otherdatasets.Count);
			writer.Write(this.Id);
			writer.Write(this.unk2);
			writer.Write(this.unk3);
			writer.Write(this.unk4);
			writer.Write(this.unk5);
			writer.Write(Encoding.ASCII.GetBytes(this.lang));
			writer.Write(this.HashingScheme);
			writer.Write(this.Hash);
			this.EndHeader(writer, start);
			foreach (iPodDataSet set in this.datasets)
			{
				set.WriteItem(this, writer);
			}
			foreach (iPodDataSet set in this.otherdatasets)
			{
				set.WriteItem(this, writer);
			}
			this.EndItem(writer, start);
		}
	}
}
