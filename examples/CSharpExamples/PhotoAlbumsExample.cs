using System;
using System.IO;
using System.Linq;
using PriviZo.Mobile.iPhone;

namespace CSharpExamples
{
    /// <summary>
    /// Makes a new photo album database in a folder, adds an album "Holiday" with the picture files
    /// given, saves, reads the database back and lists its albums with their photos' thumbnails.
    /// </summary>
    static class PhotoAlbumsExample
    {
        public static int Run(string folder, string[] files)
        {
            Directory.CreateDirectory(folder);
            iPhotoDBHelper db = new iPhotoDBHelper(folder, true, true);
            db.SaveEnded += (s, e) => Console.WriteLine("Saved " + Path.Combine(folder, "Photo Database"));
            PhotoFolderHelper holiday = db.CreateFolder(-1);
            holiday.Name = "Holiday";
            foreach (string file in files)
            {
                Console.WriteLine("AddPhoto {0}: id {1}", file, db.AddPhoto(file, holiday).Id);
            }
            Console.WriteLine("Thumbnail files: " + string.Join(", ", db.iThumbToUpdate));
            db.Save();
            db.Reload(false);
            foreach (PhotoFolderHelper album in db.Folders)
            {
                Console.WriteLine("Album {0} \"{1}\"{2}: {3} photos", album.FolderID, album.Name, album.IsMaster ? " (master)" : "", album.Photos.Count);
                foreach (PhotoHelper photo in album.Photos)
                {
                    Console.WriteLine("  photo {0}: {1}", photo.Id, string.Join(", ", photo.Thumbnails.Select(t => string.Format("{0}x{1} in {2}x{3} (format {4}, offset {5})", t.Width, t.Height, t.Format.AppleWidth, t.Format.AppleHeight, t.Format.CorrelationId, t.ThumbnailOffset))));
                }
            }
            return 0;
        }
    }
}
