/*
 * Tests the music database helper on a local iTunes_Control tree. The constructor's first argument
 * either starts a new database or loads the saved iTunesDB. Save writes the database and copies or
 * deletes the music files. Tracks and playlists are changed, saved, read back by a new helper and
 * compared through Describe. Watch records the add, remove and save events so that their order can
 * be checked.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using PriviZo.Mobile.iPhone;
using Xunit;

namespace CSharpTests
{
    /// <summary>The phone's music database (iTunes_Control/iTunes/iTunesDB) and its music files, in a local folder.</summary>
    public class MusicDatabaseTests : IDisposable
    {
        private readonly string folder = Path.Combine(Path.GetTempPath(), "musictest_" + Guid.NewGuid().ToString("N"));
        private readonly List<string> events = new List<string>();

        private string Control => Path.Combine(folder, "iTunes_Control");

        private string Database => Path.Combine(Control, "iTunes", "iTunesDB");

        public MusicDatabaseTests()
        {
            Directory.CreateDirectory(folder);
        }

        public void Dispose()
        {
            Directory.Delete(folder, true);
        }

        private string Song(string name, int size)
        {
            string file = Path.Combine(folder, name);
            // The bytes run 0, 1, 2 and wrap at 256, so a copy can be compared with its source by
            // size and content.
            File.WriteAllBytes(file, Enumerable.Range(0, size).Select(i => (byte)i).ToArray());
            return file;
        }

        private void Watch(iPodDBHelper db)
        {
            db.TrackAdded += (s, t) => events.Add("TrackAdded " + t.Title);
            db.TrackRemoved += (s, t) => events.Add("TrackRemoved " + t.Title);
            db.PlaylistAdded += (s, p) => events.Add("PlaylistAdded " + p.Name);
            db.PlaylistRemoved += (s, p) => events.Add("PlaylistRemoved " + p.Name);
            db.SaveStarted += (s, e) => events.Add("SaveStarted");
            db.SaveSuccess += (s, e) => events.Add("SaveSuccess");
            db.SaveFail += (s, e) => events.Add("SaveFail");
        }

        private static string Describe(iPodDBHelper db)
        {
            // Each track is written as Title/Artist/Album/Size. After " | " come the playlists,
            // with "*" marking the master playlist and each playlist's track titles listed.
            return string.Join("; ", db.Tracks.Select(t => t.Title + "/" + t.Artist + "/" + t.Album + "/" + t.Size)) + " | "
                + string.Join("; ", db.Playlists.Select(p => p.Name + (p.IsMaster ? "*" : "") + ":" + string.Join(",", p.Tracks.Select(t => t.Title))));
        }

        [Fact]
        public void AFreshDatabaseHasItsMasterPlaylistAndLoadingReadsTheSavedOneBack()
        {
            iPodDBHelper db = new iPodDBHelper(true, "", Control);
            // A fresh database has no tracks and only the empty master playlist, "iPhone".
            Assert.Equal(" | iPhone*:", Describe(db));
            Assert.Equal(100, db.Version);
            Assert.Equal(db.Playlists.Single().Id, db.MasterPlaylist);
            Assert.True(db.ExistPlaylist("iPhone"));
            // Passing the master's own ID makes the same name check false.
            Assert.False(db.ExistPlaylist("iPhone", db.MasterPlaylist));
            Assert.Empty(db.OnTheGoPlaylists);
            db.AddTrack(Song("a.mp3", 300), "Song A", "Band", "First");
            db.Save();

            // false loads the saved file, and the master playlist now holds Song A.
            db = new iPodDBHelper(false, "", Control);
            db.Reloaded += (s, e) => events.Add("Reloaded");
            Assert.Equal("Song A/Band/First/300 | iPhone*:Song A", Describe(db));
            db.LoadDBInfo();
            Assert.Equal(new[] { "Reloaded" }, events);

            byte[] saved = File.ReadAllBytes(Database);
            // Starting fresh over an existing database first copies it byte for byte to
            // iTunesDB.bak.
            db = new iPodDBHelper(true, "", Control);
            Assert.Empty(db.Tracks);
            Assert.Equal(saved, File.ReadAllBytes(Database + ".bak"));
        }

        [Fact]
        public void TracksAndPlaylistsAreAddedRemovedAndSavedWithTheirFiles()
        {
            iPodDBHelper db = new iPodDBHelper(true, "", Control);
            Watch(db);
            TrackHelper a = db.AddTrack(Song("a.mp3", 300), "Song A", "Band", "First");
            TrackHelper b = db.AddTrack(Song("b.m4a", 500), "Song B", "Singer", "Second");
            PlaylistHelper mix = db.AddPlaylist("Mix");
            mix.AddTrack(b);
            mix.AddTrack(a);
            PlaylistHelper gone = db.AddPlaylist("Gone");
            Assert.Equal(1001, b.Id);
            // The location is a colon path with an Fnn folder under Music and four capital
            // letters, keeping the original extension.
            Assert.Matches(@"^:iTunes_Control:Music:F\d\d:[A-Z]{4}\.m4a$", b.Location);
            // In Split(':'), index 3 is the folder and index 4 the file name, because the leading
            // colon leaves an empty first part. Nothing is copied before Save.
            Assert.False(File.Exists(Path.Combine(Control, "Music", b.Location.Split(':')[3], b.Location.Split(':')[4])));
            // A playlist removed before Save is never written; only its events remain.
            db.RemovePlaylist(gone);
            db.Save();
            string fileOfA = Path.Combine(Control, "Music", a.Location.Split(':')[3], a.Location.Split(':')[4]);
            Assert.Equal(File.ReadAllBytes(Path.Combine(folder, "a.mp3")), File.ReadAllBytes(fileOfA));
            Assert.Equal(new[] { "TrackAdded Song A", "TrackAdded Song B", "PlaylistAdded Mix", "PlaylistAdded Gone", "PlaylistRemoved Gone", "SaveStarted", "SaveSuccess" }, events);

            db = new iPodDBHelper(false, "", Control);
            // The master playlist lists tracks in the order they were added, while Mix keeps its
            // own order, B then A.
            Assert.Equal("Song A/Band/First/300; Song B/Singer/Second/500 | iPhone*:Song A,Song B; Mix:Song B,Song A", Describe(db));
            Assert.True(db.ExistPlaylist("Mix"));
            Watch(db);
            // The clear drops the first helper's events, so only this helper's events are checked.
            events.Clear();
            db.RemoveTrack(db.Tracks.First(t => t.Title == "Song A"));
            db.Save();
            // The save after removal deletes the music file and drops the track from every
            // playlist.
            Assert.False(File.Exists(fileOfA));
            Assert.Equal("Song B/Singer/Second/500 | iPhone*:Song B; Mix:Song B", Describe(new iPodDBHelper(false, "", Control)));
            Assert.Equal(new[] { "TrackRemoved Song A", "SaveStarted", "SaveSuccess" }, events);
        }

        [Fact]
        public void ADatabaseThatCantBeWrittenEndsInSaveFail()
        {
            iPodDBHelper db = new iPodDBHelper(true, "", Control);
            Watch(db);
            // A directory at the database path makes writing fail. Save then reports SaveFail
            // instead of throwing.
            Directory.CreateDirectory(Database);
            db.Save();
            Assert.Equal(new[] { "SaveStarted", "SaveFail" }, events);
        }

        [Fact]
        public void AFileThatIsNotAMusicDatabaseIsNotLoaded()
        {
            Directory.CreateDirectory(Path.GetDirectoryName(Database));
            File.WriteAllText(Database, "not a music database, just some text");
            // A file that is not in the database format makes the loading constructor throw
            // InvalidDataException.
            Assert.Throws<InvalidDataException>(() => new iPodDBHelper(false, "", Control));
        }
    }
}
