/*
 * Entry point for a device's track database. The constructor derives all paths from the control
 * folder, or from an explicit database path. It backs up the database when starting fresh, loads
 * it through LoadDBInfo, and then opens the artwork database under the same folder. The class
 * keeps the loaded tracks and playlists, the tracks to add or remove, the on-the-go playlists, the
 * firmware version and the serial number. It raises events around saving, reloading and track or
 * playlist changes.
 */
using System;
using System.IO;
using System.Collections.ObjectModel;
using System.Collections.Generic;
using System.Linq;
using ndUtility.Imaging;

namespace PriviZo.Mobile.iPhone
{
    public partial class iPodDBHelper
    {
        #region Constructors

        /// <summary>
        /// Create an ipodDBHelper
        /// </summary>
        public iPodDBHelper(bool createFresh, string firewireId, string controlpath) : this(createFresh, firewireId, controlpath, 114, "", "")
        {
        }

        private const int CopyBufferSize = 8192;
        private List<TrackHelper> tracks = new();
        private List<TrackHelper> tracksToAdd = new();
        private List<TrackHelper> tracksToRemove = new();
        private List<PlaylistHelper> playlists = new();
        private List<PlaylistHelper> otgPlaylists = new();
        private const double PercentThreshold = .10;
        private iPodDatabase iPodDb = null;
        private iPhotoDBHelper artdbhelper;
        private Random random = new();
        private string controlpath = string.Empty;
        private string firewireId = string.Empty;
        public string FirewireId
        {
            get
            {
                return this.firewireId;
            }
        }
        private string iTunesDB_Com = string.Empty;
        public int FirmwareVersion
        {
            get
            {
                return this.firmwareVersion;
            }
        }
        public string ControlPath
        {
            get
            {
                return this.controlpath;
            }
        }

        public iPhotoDBHelper ArtDb
        {
            get
            {
                return this.artdbhelper;
            }
        }

        private string ControlDirectoryName { get; }

        private string iTunesDbPath { get; }

        private string iTunesDbBackupPath { get; }

        private string MusicBasePath { get; }

        private string PlayCountsPath { get; }

        private int firmwareVersion = 0;
        private string ipoddbpath = string.Empty;
        public iPodDBHelper(bool createFresh, string firewireId, string controlpath, int version, string iPodDbPath, string SerialNumber)
        {
            this.firewireId = firewireId;
            this.controlpath = controlpath;
            // The three-argument constructor passes 114 here, along with an empty database path
            // and an empty serial number.
            this.firmwareVersion = version;
            ipoddbpath = iPodDbPath;
            // Trailing separators are trimmed first, because GetFileName returns an empty string
            // for a path ending in one. For example, "/x/iPod_Control/" gives "iPod_Control".
            ControlDirectoryName = Path.GetFileName(controlpath.TrimEnd('/', '\\'));
            // An empty or null iPodDbPath falls back to iTunes/iTunesDB under the control folder.
            // The backup path adds ".bak" to whichever path was chosen.
            iTunesDbPath = string.IsNullOrEmpty(iPodDbPath) ? Path.Combine(controlpath, "iTunes", "iTunesDB") : iPodDbPath;
            iTunesDbBackupPath = iTunesDbPath + ".bak";
            MusicBasePath = Path.Combine(controlpath, "Music");
            PlayCountsPath = Path.Combine(controlpath, "iTunes", "Play Counts");
            _SerialNumberForHashing = SerialNumber;

            this.FirstLetter = new FirstLetterCollection();

            // The backup is made before LoadDBInfo runs and overwrites any earlier .bak file.
            if (createFresh && File.Exists(iTunesDbPath))
            {
                File.Copy(iTunesDbPath, iTunesDbBackupPath, true);
            }

            this.LoadDBInfo(createFresh);

            // Any exception while opening the artwork database leaves artdbhelper null, so ArtDb
            // and ArtworkDatabase can return null even after the track database loaded.
            try
            {
                // isPhoto is false, so the artwork file is Artwork/ArtworkDB under the control
                // folder.
                this.artdbhelper = new iPhotoDBHelper(controlpath, false, createFresh);
            }
            catch
            {
                this.artdbhelper = null;
            }
        }

        /// <summary>
        /// Loads without starting fresh.
        /// </summary>
        public void LoadDBInfo() { this.LoadDBInfo(false); }

        #endregion
        #region Playlist Functions

        public bool ExistPlaylist(string name)
        {
            return this.ExistPlaylist(name, -1L);
        }
        #endregion
        #region Events

        public event System.EventHandler SaveStarted;
        public event System.EventHandler SaveSuccess;
        public event System.EventHandler SaveFail;
        public event PlaylistHandler PlaylistAdded;
        public event PlaylistHandler PlaylistRemoved;
        public event TrackHandler TrackAdded;
        public event TrackHandler TrackRemoved;
        public event System.EventHandler Reloaded;

        #endregion

        #region Properties

        /// <summary>
        /// Each read returns a new read-only wrapper over the live list; the same holds for the two
        /// playlist properties.
        /// </summary>
        public ReadOnlyCollection<TrackHelper> Tracks => new(tracks);

        public ReadOnlyCollection<PlaylistHelper> Playlists => new(playlists);

        public ReadOnlyCollection<PlaylistHelper> OnTheGoPlaylists => new(otgPlaylists);

        public int Version { get { return this.iPodDb.Version; } }

        internal string Name { get; set; }

        internal FirstLetterCollection FirstLetter;

        internal iPhotoDBHelper ArtworkDatabase { get { return this.artdbhelper; } }

        /// <summary>
        /// The master playlist's id.
        /// </summary>
        public int MasterPlaylist
        {
            get
            {
                // First throws InvalidOperationException when no playlist is marked as master.
                return this.playlists.First(playlist => playlist.IsMaster).Id;
            }
        }

        string _SerialNumberForHashing;

        public string SerialNumberForHashing
        {
            get
            {
                return _SerialNumberForHashing;
            }

        }

        #endregion
    }
}
