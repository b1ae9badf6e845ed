/*
 * Reads and writes one track record with a 0x184-byte header. LoadItem reads the header's fields
 * in one fixed order, skips to the header's end and loads the detail records. WriteItem writes the
 * same fields in the same order, pads with zeros to the header size, writes the details and
 * patches the total size. GetString and SetString read and edit those details. A field added to
 * one method must be added at the same place in the other, or every later field shifts.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace PriviZo.Mobile.iPhone
{
	/// <summary>
	/// A track record (mhit): its numbers in the header, its strings (title, location, ...) in
	/// detail records after it.
	/// </summary>
	internal partial class Track
	{
		public Track(bool isbe)
			: base(isbe)
		{
			this.Name = "mhit";
			// This header size decides how far EndHeader pads when writing.
			this.HeaderSize = 0x184;
			this.details = new List<CommonMhod>();
		}

		/// <summary>
		/// The text of the first detail of a kind, or null where the track has none.
		/// </summary>
		public string GetString(DetailType type)
		{
			// Find returns the first detail of the type, so with duplicates only the first is read
			// or changed.
			CommonMhod detail = this.details.Find(d => d.Type == type);
			return detail == null ? null : detail.Value;
		}

		public void SetString(DetailType type, string value)
		{
			CommonMhod detail = this.details.Find(d => d.Type == type);
			if (detail == null)
			{
				// Without a detail of the type, a new one is added, even when value is null.
				this.AddDetail(new CommonMhod(type, value, this.IsBE));
			}
			else
			{
				detail.Value = value;
			}
		}

		public override void LoadItem(iPodDatabase db, BinaryReader reader)
		{
			long start = reader.BaseStream.Position;
			this.ReadHeader(reader);
			int count = ReadInt32(reader);
			this.Id = ReadInt32(reader);
			// The stored word is a visible flag: 0 reads as hidden, and WriteItem writes 0 for
			// hidden and 1 otherwise.
			this.Hidden = ReadInt32(reader) == 0;
			this.unk5 = ReadInt32(reader);
			this.Type = (TrackRecordType)ReadInt16(reader);
			this.CompilationFlag = reader.ReadByte();
			this.Rating = reader.ReadByte();
			// The 32-bit word is reinterpreted as unsigned, so values above int.MaxValue don't
			// come out negative; the other uint times are read the same way.
			this.LastModifiedTime = (uint)ReadInt32(reader);
			this.Size = ReadInt32(reader);
			this.Length = ReadInt32(reader);
			this.TrackNumber = ReadInt32(reader);
			this.TotalTracks = ReadInt32(reader);
			this.Year = ReadInt32(reader);
			this.BitRate = ReadInt32(reader);
			this.unk3 = ReadInt16(reader);
			this.SampleRate = (ushort)ReadInt16(reader);
			this.Volume = ReadInt32(reader);
			this.StartTime = ReadInt32(reader);
			this.StopTime = ReadInt32(reader);
			this.SoundCheck = ReadInt32(reader);
			this.PlayCount = ReadInt32(reader);
			this.playCountDup = ReadInt32(reader);
			this.LastPlayedTime = (uint)ReadInt32(reader);
			this.DiscNumber = ReadInt32(reader);
			this.TotalDiscs = ReadInt32(reader);
			this.UserId = ReadInt32(reader);
			this.Date = (uint)ReadInt32(reader);
			this.BookmarkTime = ReadInt32(reader);
			this.DatabaseId = ReadInt64(reader);
			this.Checked = reader.ReadByte();
			this.ApplicationRating = reader.ReadByte();
			this.BPM = ReadInt16(reader);
			this.ArtworkCount = ReadInt16(reader);
			this.unk4 = ReadInt16(reader);
			this.ArtworkSize = ReadInt32(reader);
			this.unk6 = ReadInt32(reader);
			this.unk7 = ReadInt16(reader);
			this.unk8 = ReadInt16(reader);
			uint released = (uint)ReadInt32(reader);
			// Zero means no release date and maps to DateTime.MinValue; WriteItem maps MinValue
			// back to 0, so the round trip keeps it.
			this.DateReleased = released == 0 ? DateTime.MinValue : iPodUtility.FromMacTime(released);
			this.unk9 = ReadInt32(reader);
			this.unk10 = ReadInt32(reader);
			this.unk11 = ReadInt32(reader);
			this.unk12 = ReadInt32(reader);
			// Each of these flags takes one byte.
			this.HasArtwork = reader.ReadBoolean();
			this.SkipWhenShuffle = reader.ReadBoolean();
			this.RememberPosition = reader.ReadBoolean();
			this.UnknownPodcastFlag = reader.ReadBoolean();
			this.unk13 = reader.ReadByte();
			this.HasLyrics = reader.ReadBoolean();
			this.NotPlayedMark = reader.ReadBoolean();
			this.unk14 = ReadInt32(reader);
			this.unk15 = ReadInt32(reader);
			this.SampleCount = ReadInt32(reader);
			this.unk16 = ReadInt32(reader);
			this.unk17 = ReadInt32(reader);
			this.MediaType = (MediaType)ReadInt32(reader);
			this.SeasonNumber = ReadInt32(reader);
			this.EpisodeNumber = ReadInt32(reader);
			this.unk18 = ReadInt32(reader);
			this.unk19 = ReadInt32(reader);
			this.GaplessData = ReadInt32(reader);
			// Any nonzero short reads as true; WriteItem writes 1 for true, so a stored 2 comes
			// back as 1.
			this.GaplessTrackFlag = ReadInt16(reader) != 0;
			this.GaplessAlbumFlag = ReadInt16(reader) != 0;
			this.RightSideArtworkId = ReadInt32(reader);
			// Skips past header bytes not parsed, up to the header size the record declares, which
			// may differ from 0x184.
			reader.BaseStream.Position = start + this.HeaderSize;
			this.details = this.LoadItems(db, reader, count, isbe => new CommonMhod(isbe));
			// Moves to the record's end by its declared total size, past anything its details did
			// not consume.
			reader.BaseStream.Position = start + this.TotalSize;
		}

		public override void WriteItem(iPodDatabase db, BinaryWriter writer)
		{
			long start = this.BeginItem(writer, 0);
			// The count is taken from the current list, so it matches the details written after
			// the header.
			writer.Write(this.details.Count);
			writer.Write(this.Id);
			writer.Write(this.Hidden ? 0 : 1);
			writer.Write(this.unk5);
			writer.Write((short)this.Type);
			writer.Write(this.CompilationFlag);
			writer.Write(this.Rating);
			writer.Write(this.LastModifiedTime);
			writer.Write(this.Size);
			writer.Write(this.Length);
			writer.Write(this.TrackNumber);
			writer.Write(this.TotalTracks);
			writer.Write(this.Year);
			writer.Write(this.BitRate);
			writer.Write(this.unk3);
			writer.Write(this.SampleRate);
			writer.Write(this.Volume);
			writer.Write(this.StartTime);
			writer.Write(this.StopTime);
			writer.Write(this.SoundCheck);
			writer.Write(this.PlayCount);
			writer.Write(this.playCountDup);
			writer.Write(this.LastPlayedTime);
			writer.Write(this.DiscNumber);
			writer.Write(this.TotalDiscs);
			writer.Write(this.UserId);
			writer.Write(this.Date);
			writer.Write(this.BookmarkTime);
			writer.Write(this.DatabaseId);
			writer.Write(this.Checked);
			writer.Write(this.ApplicationRating);
			writer.Write(this.BPM);
			writer.Write(this.ArtworkCount);
			writer.Write(this.unk4);
			writer.Write(this.ArtworkSize);
			writer.Write(this.unk6);
			writer.Write(this.unk7);
			writer.Write(this.unk8);
			writer.Write(this.DateReleased == DateTime.MinValue ? 0u : iPodUtility.ToMacTime(this.DateReleased));
			writer.Write(this.unk9);
			writer.Write(this.unk10);
			writer.Write(this.unk11);
			writer.Write(this.unk12);
			writer.Write(this.HasArtwork);
			writer.Write(this.SkipWhenShuffle);
			writer.Write(this.RememberPosition);
			writer.Write(this.UnknownPodcastFlag);
			writer.Write(this.unk13);
			writer.Write(this.HasLyrics);
			writer.Write(this.NotPlayedMark);
			writer.Write(this.unk14);
			writer.Write(this.unk15);
			writer.Write(this.SampleCount);
			writer.Write(this.unk16);
			writer.Write(this.unk17);
			writer.Write((int)this.MediaType);
			writer.Write(this.SeasonNumber);
			writer.Write(this.EpisodeNumber);
			writer.Write(this.unk18);
			writer.Write(this.unk19);
			writer.Write(this.GaplessData);
			writer.Write((short)(this.GaplessTrackFlag ? 1 : 0));
			writer.Write((short)(this.GaplessAlbumFlag ? 1 : 0));
			writer.Write(this.RightSideArtworkId);
			this.EndHeader(writer, start);
			WriteItems(db, writer, this.details);
			this.EndItem(writer, start);
		}
	}
}
