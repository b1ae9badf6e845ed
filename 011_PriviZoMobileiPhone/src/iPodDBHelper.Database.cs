using System;
using System.IO;
using System.Linq;

namespace PriviZo.Mobile.iPhone
{
    public delegate void TrackHandler(object sender, TrackHelper track);

    public delegate void PlaylistHandler(object sender, PlaylistHelper playlist);

    /// <summary>
    /// The phone's music database (iTunes/iTunesDB under the control folder) and the music files
    /// (Music/Fnn/ under it). Changes stay here until Save.
    /// </summary>
    public partial class iPodDBHelper
    {
        /// <summary>
        /// Reads the database anew; createFresh, or a phone that has no database yet, starts an
        /// empty one with its master playlist.
        /// </summary>
        public void LoadDBInfo(bool createFresh)
        {
            iPodDatabase db = new iPodDatabase(false, this);
            if (!createFresh && File.Exists(this.iTunesDbPath))
            {
                using (BinaryReader reader = new BinaryReader(File.OpenRead(this.iTunesDbPath)))
                {
                    db.LoadItem(db, reader);
                }
            }
            this.iPodDb = db;
            this.tracks.Clear();
            this.tracksToAdd.Clear();
            this.tracksToRemove.Clear();
            this.playlists.Clear();
            foreach (Track track in db[DataSetType.Library].TrackList)
            {
                this.tracks.Add(new TrackHelper(track));
            }
            foreach (Playlist playlist in db[DataSetType.Playlist].PlaylistList)
            {
                this.playlists.Add(new PlaylistHelper(playlist, this));
            }
            this.Reloaded?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        /// Whether a playlist other than the one of the id has the name.
        /// </summary>
        public bool ExistPlaylist(string name, long id)
        {
            return this.playlists.Any(playlist => playlist.Name == name && playlist.Id != id);
        }

        internal TrackHelper LookupTrack(int id)
        {
            return this.tracks.Find(track => track.Id == id);
        }

        /// <summary>
        /// Adds a music file as a track of the master playlist, in a music folder picked at random
        /// under a random name; Save copies the file to the phone.
        /// </summary>
        public TrackHelper AddTrack(string file, string title, string artist, string album)
        {
            uint now = iPodUtility.ToMacTime(DateTime.Now);
            Track track = new Track(this.iPodDb.IsBE)
            {
                Id = this.iPodDb.NextTrackId(),
                Size = (int)new FileInfo(file).Length,
                Type = Path.GetExtension(file).Equals(".mp3", StringComparison.OrdinalIgnoreCase) ? TrackRecordType.MP3 : TrackRecordType.AAC,
                Date = now,
                LastModifiedTime = now,
                DatabaseId = ((long)this.random.Next() << 32) | (uint)this.random.Next(),
                MediaType = MediaType.Audio,
            };
            string name = new string(Enumerable.Range(0, 4).Select(i => (char)('A' + this.random.Next(26))).ToArray()) + Path.GetExtension(file);
            track.SetString(DetailType.Title, title);
            track.SetString(DetailType.Artist, artist);
            track.SetString(DetailType.Album, album);
            track.SetString(DetailType.Location, string.Join(":", "", this.ControlDirectoryName, "Music", "F" + this.random.Next(50).ToString("00"), name));
            this.iPodDb[DataSetType.Library].TrackList.Add(track);
            TrackHelper added = new TrackHelper(track) { SourceFile = file };
            this.playlists.First(playlist => playlist.IsMaster).AddTrack(added);
            this.tracks.Add(added);
            this.tracksToAdd.Add(added);
            this.TrackAdded?.Invoke(this, added);
            return added;
        }

        /// <summary>
        /// Removes a track from the database and from every playlist; Save deletes its file.
        /// </summary>
        public void RemoveTrack(TrackHelper track)
        {
            this.iPodDb[DataSetType.Library].TrackList.Remove(track.Id);
            foreach (PlaylistHelper playlist in this.playlists)
            {
                playlist.RemoveTrack(track);
            }
            this.tracks.Remove(track);
            if (!this.tracksToAdd.Remove(track))
            {
                this.tracksToRemove.Add(track);
            }
            this.TrackRemoved?.Invoke(this, track);
        }

        public PlaylistHelper AddPlaylist(string name)
        {
            Playlist record = new Playlist(false, this.iPodDb.IsBE) { Id = this.random.Next(), Timestamp = (int)iPodUtility.ToMacTime(DateTime.Now) };
            record.PlaylistName = name;
            this.iPodDb[DataSetType.Playlist].PlaylistList.Add(record);
            PlaylistHelper added = new PlaylistHelper(record, this);
            this.playlists.Add(added);
            this.PlaylistAdded?.Invoke(this, added);
            return added;
        }

        public void RemovePlaylist(PlaylistHelper playlist)
        {
            this.iPodDb[DataSetType.Playlist].PlaylistList.RemovePlaylist(playlist.Record);
            this.playlists.Remove(playlist);
            this.PlaylistRemoved?.Invoke(this, playlist);
        }

        /// <summary>
        /// Copies the added tracks' files to the phone, deletes the removed ones' and writes the
        /// database: SaveSuccess, or SaveFail where a file can't be written.
        /// </summary>
        public void Save()
        {
            this.SaveStarted?.Invoke(this, EventArgs.Empty);
            try
            {
                foreach (TrackHelper track in this.tracksToAdd)
                {
                    string target = this.LocalPath(track.Location);
                    Directory.CreateDirectory(Path.GetDirectoryName(target));
                    using (FileStream source = File.OpenRead(track.SourceFile))
                    using (FileStream copy = File.Create(target))
                    {
                        source.CopyTo(copy, CopyBufferSize);
                    }
                }
                foreach (TrackHelper track in this.tracksToRemove)
                {
                    File.Delete(this.LocalPath(track.Location));
                }
                Directory.CreateDirectory(Path.GetDirectoryName(this.iTunesDbPath));
                using (EndianBinaryWriter writer = new EndianBinaryWriter(File.Create(this.iTunesDbPath), this.iPodDb.IsBE))
                {
                    this.iPodDb.WriteItem(this.iPodDb, writer);
                }
            }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException)
            {
                this.SaveFail?.Invoke(this, EventArgs.Empty);
                return;
            }
            this.tracksToAdd.Clear();
            this.tracksToRemove.Clear();
            this.SaveSuccess?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        /// The file on this machine of a location (":iTunes_Control:Music:F01:ABCD.mp3").
        /// </summary>
        private string LocalPath(string location)
        {
            return Path.Combine(new[] { this.MusicBasePath }.Concat(location.Split(':').Skip(3)).ToArray());
        }
    }
}
