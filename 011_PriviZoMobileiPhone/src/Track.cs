/*
 * Holds one track's fields, from size, length and play counts to artwork, podcast and gapless
 * data. It also keeps a list of detail records that carry the track's strings. The details are
 * exposed only as a read-only wrapper and can be added only through AddDetail, so the record
 * controls how its detail list grows.
 */
using System;
using System.Collections.ObjectModel;
using System.Collections.Generic;

namespace PriviZo.Mobile.iPhone
{
	internal partial class Track : TrackDbBase
	{
		#region unk

		short unk3;
		int unk5;
		short unk7;
		int unk9;
		int unk10;
		int unk11;
		int unk12;
		byte unk13;
		int unk14;
		int unk15;
		int unk16;
		int unk17;
		int unk18;
		int unk19;
		int playCountDup;

		short unk4;
		int unk6;
		short unk8;

		#endregion

		List<CommonMhod> details;
		/// <summary>
		/// Each read returns a new wrapper over the live list, in the order the details were added.
		/// </summary>
		public ReadOnlyCollection<CommonMhod> Details => new(details);
		public TrackRecordType Type;
		public int Id;
		public bool Hidden;
		public byte CompilationFlag;
		public byte Rating;
		public uint Date;
		public int Size;
		public int Length;
		public int TrackNumber;
		public int TotalTracks;
		public int Year;
		public int BitRate;
		public ushort SampleRate;
		public int Volume;
		public int StartTime;
		public int StopTime;
		public int SoundCheck;
		public int PlayCount;
		public uint LastPlayedTime;
		public int DiscNumber;
		public int TotalDiscs;
		public int UserId;
		public uint LastModifiedTime;
		public int BookmarkTime;
		public long DatabaseId;
		public byte Checked;
		public byte ApplicationRating;
		public short BPM;
		public short ArtworkCount;
		public int ArtworkSize;
		public DateTime DateReleased;
		public bool HasArtwork;
		public bool SkipWhenShuffle;
		public bool RememberPosition;
		public bool UnknownPodcastFlag;
		public bool HasLyrics;
		public bool NotPlayedMark;
		public int SampleCount;
		public int SeasonNumber;
		public int EpisodeNumber;
		public MediaType MediaType;
		public int GaplessData;
		public bool GaplessTrackFlag;
		public bool GaplessAlbumFlag;
		public int RightSideArtworkId;

		public void AddDetail(CommonMhod detail)
		{
			// Appends to the end; nothing checks for duplicates, so the same detail can appear
			// more than once.
			details.Add(detail);
		}
	}
}
