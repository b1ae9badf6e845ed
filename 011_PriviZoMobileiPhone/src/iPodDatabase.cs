/*
 * The top "mhbd" record of the track database. It owns the list of datasets, built as a library
 * dataset followed by a playlist dataset. It also holds a version, an id, a hash buffer and a link
 * back to its iPodDBHelper. The subclass iPodDatabaseiTunesCDB reuses the base constructor and
 * declares its own header fields.
 */
using System;
using System.Collections.Generic;

namespace PriviZo.Mobile.iPhone
{
	internal partial class iPodDatabase : TrackDbBase
	{
		#region unk

		int unk1 = 1;
		short unk2 = 2;
		short unk3;
		int unk4 = 1;
		int unk5 = 8;

		#endregion

		//default to english
		char[] lang = new char[] { 'e', 'n' };
		const long DeviceUid = 0xdeadbeef;
		const int MaxSupportedVersion = 100;
		const int TrackIdStart = 1000;

		//the list of datasets contained in this database
		internal List<iPodDataSet> datasets = new();

		internal List<iPodDataSet> otherdatasets = new();

		public long Id;
		public int Version = MaxSupportedVersion;
		public byte[] Hash = new byte[20];
		public short HashingScheme;

		public iPodDBHelper dbhelper;
		public iPodDataSet this[DataSetType index]
		{
			get
			{
				// Types outside the range Library to Podcast throw before the list is touched.
				if (index is < DataSetType.Library or > DataSetType.Podcast)
					throw new IndexOutOfRangeException();
				// The dataset for a type sits at the type's numeric value minus one, so datasets
				// must be kept in that order. A type inside the range whose position lies past the
				// list's end makes List throw ArgumentOutOfRangeException.
				return this.datasets[(int)index - 1];
			}
		}

		public iPodDatabase(bool isbe, iPodDBHelper dbhelper)
			: base(isbe)
		{
			//add the basic datasets
			datasets.Add(new iPodDataSet(DataSetType.Library, isbe));
			var a = new iPodDataSet(DataSetType.Playlist, isbe);
			datasets.Add(a);
			this.dbhelper = dbhelper;

			this.Name = "mhbd";
			this.HeaderSize = 0x68;
		}
	}

	internal class iPodDatabaseiTunesCDB : iPodDatabase
	{
		#region unk

		/// <summary>
		/// The new modifier hides the base fields of the same name; code in the base class keeps
		/// using its own copies.
		/// </summary>
		new int unk1 = 1;
		byte[] unk2;
		short unk3;
		new int unk4 = 1;
		new int unk5 = 8;

		#endregion

		//default to english
		char[] lang = new char[] { 'e', 'n' };
		const long DeviceUid = 0xdeadbeef;
		const int MaxSupportedVersion = 100;
		const int TrackIdStart = 1000;
		protected byte[] _unusedHeader;

		/// <summary>
		/// The base constructor already adds both datasets and sets HeaderSize to 0x68, which this
		/// constructor leaves unchanged.
		/// </summary>
		public iPodDatabaseiTunesCDB(bool isbe, iPodDBHelper dbhelper)
			: base(isbe, dbhelper)
		{
			this.dbhelper = dbhelper;
			this.Name = "mhbd";
		}
	}
}
