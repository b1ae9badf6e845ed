/*
 * Defines the enums and one struct of string constants used across the iPhone code. They cover
 * call and message kinds, database states, track columns, playlist and photo record types, pixel
 * formats, contact labels, repeat rules and ratings. Almost every member has an explicit number,
 * so the numeric codes matter, not declaration order. LimitTypes relies on implicit increments.
 */
using System;
using System.CodeDom.Compiler;
using System.Data.SQLite;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PriviZo.Mobile.iPhone
{
	public enum CallType
	{
		 /// <summary>
		 /// The negative value can't collide with the positive codes 4 and 5.
		 /// </summary>
		 Unknow = -1,
		 CallIn = 4,
		 CallOut = 5
	}

	/// <summary>
	/// This enum is backed by short, so every value must fit in 16 bits. Members are listed
	/// alphabetically, not numerically.
	/// </summary>
	internal enum ColumnIDs : short
	{
		Album = 3,
		Artist = 4,
		BitRate = 5,
		BPM = 26,
		Category = 30,
		Comment = 14,
		Composer = 18,
		DateAdded = 16,
		DateModified = 10,
		DateReleased = 25,
		Description = 31,
		DiscNumber = 22,
		EpisodeNumber = 35,
		Equalizer = 17,
		Genre = 8,
		Grouping = 28,
		Kind = 9,
		LastPlayed = 21,
		LeftMostColumn = 1,
		MyRating = 23,
		Name = 2,
		PlayCount = 20,
		Season = 34,
		SampleRate = 6,
		Show = 33,
		Size = 12,
		Time = 13,
		TrackNumber = 11,
		Year = 7
	}

	public enum ConflictHandleType
	{
		 SkipOne = 0,
		 CreateNew = 1,
		 CoverOne = 2
	}

	public enum DBStates
	{
		Disable = 0,
		Enable = 1,
		Executing = 2,
		Synchronizing = 3
	}

	internal enum DataSetType
	{
		 Unknown = -1,
		 Library = 1,
		 Playlist = 2,
		 PlaylistDuplicate = 3,
		 AlbumList = 4,
		 PlaylistDuplicateDuplicate = 5,
		 /// <summary>
		 /// Podcast is an alias of PlaylistDuplicate, so both names share the value 3 and can't be
		 /// told apart once cast. Enum.ToString on 3 may return either name.
		 /// </summary>
		 Podcast = PlaylistDuplicate
	}

	/// <summary>
	/// The kind of a detail record (mhod): strings below 50 (but chapter data) and from 200, a
	/// playlist item's position at 100.
	/// </summary>
	internal enum DetailType
	{
		Title = 1,
		Location = 2,
		Album = 3,
		Artist = 4,
		ChapterData = 17,
		Misc = 100
	}

	internal enum SortOrder
	{
		Manual = 1
	}

	internal enum IndexType
	{
		Title = 3,
		Album = 4,
		Artist = 5,
		Genre = 7,
		Composer = 18,
		/// <summary>
		/// The suffixes don't follow the values: Unknown2–4 (29–31) are lower than Unknown0 and
		/// Unknown1 (35, 36).
		/// </summary>
		Unknown0 = 35,
		Unknown1 = 36,
		Unknown2 = 29,
		Unknown3 = 30,
		Unknown4 = 31
	}

	/// <summary>
	/// This enum is backed by byte, so each value must lie within 0–255.
	/// </summary>
	internal enum LimitSortTypes : byte
	{
		Random = 2,
		SongNameAlphabetical = 3,
		ArtistAlphabetical = 5,
		AlbumAlphabetical = 4,
		GenreAlphabetical = 7,
		MostRecentlyAdded = 16,
		MostOftenPlayed = 20,
		MostRecentlyPlayed = 21,
		HighestRating = 23
	}

	internal enum LimitTypes : byte
	{
		Minutes = 1,
		/// <summary>
		/// Unnumbered members continue from Minutes = 1: Megabytes = 2, Songs = 3, Hours = 4,
		/// Gigabytes = 5. Inserting a member would shift every later one.
		/// </summary>
		Megabytes,
		Songs,
		Hours,
		Gigabytes
	}

	public enum MMSItemType
	{
		Unknown = -1,
		SMSImage = 0,
		SMSText = 1,
		SMSVCard = 2
	}

	public enum MediaType
	{
		AudioVideo = 0,
		Audio = 1,
		Video = 2,
		Podcast = 3,
		VideoPodcast = 4,
		Audiobook = 5,
		MusicVideo = 6,
		TVShow = 7,
		Movie = 8
	}

	public enum MessageGroupType
	{
		 UnKnow = -1,
		 PersonSingle = 0,
		 PersonGroup = 1
	}

	public enum PackFormat
	{
		Unknown = -1,
		Rgb565 = 0,
		Rgb565BE = 1,
		IYUV = 2
	}

	internal enum PhotoDataSetIndex
	{
		ImageList = 1,
		FolderList = 2,
		FileList = 3
	}

	internal enum PhotoDetailType
	{
		 String = 1,
		 ThumbnailContainer = 2,
		 FileName = 3,
		 ImageContainer = 5,
		 TempUnknown = 6
	}

	public enum PhotoFormats
	{
		 THUMBNAIL = 0,
		 MEDIUM = 1,
		 ORIGINAL = 2
	}

	public enum PropertyTypes
	{
		Unknow = -1,
		PhoneNumber = 3,
		Email = 4,
		Address = 5,
		Date = 12,
		IM = 13,
		RingTone = 16,
		HomePage = 22
	}

	public enum RepeatTypes
	{
		None = 0,
		EveryDay = 11,
		EveryWeek = 21,
		Every2Weeks = 22,
		EveryMonth = 31,
		EveryYear = 41
	}

	/// <summary>
	/// The struct contains only constants, so its instances carry no data. Each label wraps a word
	/// in the markers "_$!&lt;" and "&gt;!$_", and those markers are part of the value.
	/// </summary>
	public struct SystemLabelTypes
	{
		public const string Anniversary = "_$!<Anniversary>!$_";

		public const string Home = "_$!<Home>!$_";

		public const string HomeFax = "_$!<HomeFAX>!$_";

		public const string HomePage = "_$!<HomePage>!$_";

		public const string Main = "_$!<Main>!$_";

		public const string Mobile = "_$!<Mobile>!$_";

		public const string Other = "_$!<Other>!$_";

		public const string Pager = "_$!<Pager>!$_";

		public const string Work = "_$!<Work>!$_";

		public const string WorkFax = "_$!<WorkFAX>!$_";
	}

	public enum ThumbnailType
	{
		 /// <summary>
		 /// Values are not declared in numeric order; PhotoBrowser = 3004 comes after FullScreen =
		 /// 3008.
		 /// </summary>
		 CoverFlow = 3001,
		 TrackBrowser = 3006,
		 VideoBrowser = 3007,
		 FullScreen = 3008,
		 PhotoBrowser = 3004,
		 Email = 3009,
		 Misc = 3011,
		 SourceiPath = 4006
	}

	public enum TrackRating
	{
		Zero = 0,
		/// <summary>
		/// Ratings step by 20, so n stars map to n * 20; for example, Three = 3 * 20 = 60. Values
		/// between steps have no name.
		/// </summary>
		One = 20,
		Two = 40,
		Three = 60,
		Four = 80,
		Five = 100
	}

	internal enum TrackRecordType
	{
		MP3 = 257,
		AAC = 0
	}
}
