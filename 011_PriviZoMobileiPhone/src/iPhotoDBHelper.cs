/*
 * Manages an artwork or photo database file under a temporary folder. The constructor picks the
 * file path from isPhoto, backs up an existing file when starting fresh, and then calls Reload.
 * The class keeps photos by id and by track id, the folders and a master folder, the photos added
 * and removed, and the thumbnail file paths to update. Most of these are exposed read-only.
 */
using System;
using System.IO;
using System.Collections.ObjectModel;
using System.Collections.Generic;

namespace PriviZo.Mobile.iPhone
{
    public partial class iPhotoDBHelper
    {
        #region Fields

        DataFile dfr;
        private bool isPhoto;
        Stream tempStream;
        PhotoFolderHelper masterFolder;

        private const ulong MapSize = 0x2000000;

        private string PhotoDbPath { get; }

        private string PhotoDbBackupPath { get; }

        private string TempPath = string.Empty;

        private Dictionary<int, PhotoHelper> photos = new();

        private Dictionary<long, PhotoHelper> trackPhotos = new();

        List<PhotoFolderHelper> folders = new();

        private List<PhotoHelper> addedPhotos = new();

        private List<PhotoHelper> removedPhotos = new();

        private List<string> iThumbPathList = new();

        #endregion

        #region Constructors

        public iPhotoDBHelper(string tempPath, bool isPhoto, bool createFresh)
        {
            this.isPhoto = isPhoto;
            TempPath = tempPath;
            // A photo database is "Photo Database" under tempPath; otherwise the file is
            // Artwork/ArtworkDB under it.
            PhotoDbPath = isPhoto ? Path.Combine(tempPath, "Photo Database") : Path.Combine(tempPath, "Artwork", "ArtworkDB");
            PhotoDbBackupPath = PhotoDbPath + ".bak";
            // Photos has no setter, so it can only be assigned here in the constructor.
            Photos = new List<PhotoHelper>();

            // The copy overwrites any earlier .bak file and is made before Reload, so it keeps the
            // file as it was on disk.
            if (createFresh && File.Exists(PhotoDbPath))
            {
                File.Copy(PhotoDbPath, PhotoDbBackupPath, true);
            }

            this.Reload(createFresh);
        }
        #endregion

        #region Functions

        private PhotoFolderHelper CreateFolder()
        {
            return this.CreateFolder(-1);
        }
        #endregion

        #region Events

        public event System.EventHandler SaveStarted;
        public event System.EventHandler SaveEnded;
        public event DownloadEventHandler DownEvent;
        #endregion

        #region Properties

        bool IsBE;

        internal bool IsPhotoDatabase
        {
            get
            {
                return this.isPhoto;
            }
        }

        public PhotoFolderHelper MasterFolder
        {
            get
            {
                return this.masterFolder;
            }
        }

        /// <summary>
        /// Each read returns a new wrapper over the live folder list.
        /// </summary>
        public IList<PhotoFolderHelper> Folders => new ReadOnlyCollection<PhotoFolderHelper>(this.folders);

        public IList<PhotoHelper> Photos { get; }

        /// <summary>
        /// Returns the list itself, not a copy, so callers can change which thumbnail files are
        /// pending.
        /// </summary>
        public List<string> iThumbToUpdate => iThumbPathList;

        #endregion
    }
}
