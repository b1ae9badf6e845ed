using System;
using System.Linq;
using PriviZo.Mobile.iPhone;
using Stubs;

namespace CSharpExamples
{
    /// <summary>
    /// Creates a music database on the phone (iTunes_Control under the folder PHONE_ROOT names),
    /// adds the two music files as tracks and a playlist of them, saves, loads it again and prints
    /// the tracks and the playlists.
    /// </summary>
    static class MusicExample
    {
        public static int Run(string first, string second)
        {
            string control = PhoneFolder.Map("/var/mobile/Media/iTunes_Control");
            iPodDBHelper db = new iPodDBHelper(true, "", control);
            db.TrackAdded += (s, t) => Console.WriteLine("TrackAdded {0} ({1})", t.Title, t.Location);
            db.PlaylistAdded += (s, p) => Console.WriteLine("PlaylistAdded " + p.Name);
            db.SaveSuccess += (s, e) => Console.WriteLine("SaveSuccess");
            db.SaveFail += (s, e) => Console.WriteLine("SaveFail");
            TrackHelper one = db.AddTrack(first, "Morning", "The Band", "Days");
            TrackHelper two = db.AddTrack(second, "Evening", "The Band", "Days");
            PlaylistHelper mix = db.AddPlaylist("Mix");
            mix.AddTrack(two);
            mix.AddTrack(one);
            db.Save();

            db = new iPodDBHelper(false, "", control);
            Console.WriteLine("Version {0}, master playlist {1}", db.Version, db.MasterPlaylist);
            foreach (TrackHelper track in db.Tracks)
            {
                Console.WriteLine("Track {0}: {1} / {2} / {3}, {4} bytes, {5}", track.Id, track.Title, track.Artist, track.Album, track.Size, track.Location);
            }
            foreach (PlaylistHelper playlist in db.Playlists)
            {
                Console.WriteLine("Playlist {0}{1}: {2}", playlist.Name, playlist.IsMaster ? " (master)" : "", string.Join(", ", playlist.Tracks.Select(t => t.Title)));
            }
            return 0;
        }
    }
}
