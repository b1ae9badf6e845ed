/*
 * Builds photo album databases with iPhotoDBHelper in a temp folder from single-colour PNGs, and
 * reads back the 16-bit pixels the helper writes into its .ithmb thumbnail files under Thumbs.
 * Each AddPhoto lists the thumbnail files it wrote in iThumbToUpdate, and Save writes "Photo
 * Database". A new helper over the same folder either reads that file back or, when its last
 * constructor argument is true, starts fresh and leaves a .bak copy of the old one. Thumbnail
 * placement is checked through each Thumbnail's offset, size, padding and format width.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using PriviZo.Mobile.iPhone;
using Xunit;

namespace CSharpTests
{
    /// <summary>The photo album database (Photo Database) and its thumbnail files, in a local folder.</summary>
    public class PhotoDatabaseTests : IDisposable
    {
        private readonly string folder = Path.Combine(Path.GetTempPath(), "photodbtest_" + Guid.NewGuid().ToString("N"));

        public PhotoDatabaseTests()
        {
            Directory.CreateDirectory(folder);
        }

        public void Dispose()
        {
            Directory.Delete(folder, true);
        }

        /// <summary>
        /// Writes a PNG filled with one colour and returns its path.
        /// </summary>
        private string Picture(string name, int width, int height, Color color)
        {
            string file = Path.Combine(folder, name);
            using (Bitmap picture = new Bitmap(width, height))
            {
                using (Graphics graphics = Graphics.FromImage(picture)) graphics.Clear(color);
                picture.Save(file, ImageFormat.Png);
            }
            return file;
        }

        /// <summary>The 16-bit pixel of a thumbnail at (x, y), read from its thumbnail file.</summary>
        private int Pixel(Thumbnail thumbnail, int x, int y)
        {
            // Reads the first file of the thumbnail's format (_1), where these tests' thumbnails
            // land.
            byte[] data = File.ReadAllBytes(Path.Combine(folder, "Thumbs", "F" + thumbnail.Format.CorrelationId + "_1.ithmb"));
            // Rows are AppleWidth pixels of two bytes each, so (x, y) sits at offset + (y *
            // AppleWidth + x) * 2; the low byte comes first.
            int at = thumbnail.ThumbnailOffset + (y * thumbnail.Format.AppleWidth + x) * 2;
            return data[at] | data[at + 1] << 8;
        }

        [Fact]
        public void AFreshDatabaseGetsAnAlbumAndAPhotoAndGivesThemBackAfterSaving()
        {
            // The last argument true starts a new database in the folder.
            iPhotoDBHelper db = new iPhotoDBHelper(folder, true, true);
            List<string> events = new List<string>();
            // Records whether the database file exists when saving starts and when it ends.
            db.SaveStarted += (s, e) => events.Add("SaveStarted " + File.Exists(Path.Combine(folder, "Photo Database")));
            db.SaveEnded += (s, e) => events.Add("SaveEnded " + File.Exists(Path.Combine(folder, "Photo Database")));
            Assert.True(db.Folders.Single().IsMaster);
            PhotoFolderHelper holiday = db.CreateFolder(-1);
            holiday.Name = "Holiday";
            PhotoHelper added = db.AddPhoto(Picture("red.png", 40, 20, Color.Red), holiday);
            // One photo writes into two thumbnail formats, each going to the _1 file of its
            // format.
            Assert.Equal(new[] { "F3004_1.ithmb", "F3011_1.ithmb" }, db.iThumbToUpdate.Select(Path.GetFileName));
            db.Save();
            Assert.Equal(new[] { "SaveStarted False", "SaveEnded True" }, events);

            db.Reload(false);
            // The master album and the new one get ids 100 and 101, and each holds the photo.
            Assert.Equal(new[] { "100 master 1", "101 Holiday 1" }, db.Folders.Select(f => f.FolderID + " " + (f.IsMaster ? "master" : f.Name) + " " + f.Photos.Count));
            PhotoHelper photo = db.Folders[1].Photos.Single();
            // The album holds the very object the master album holds, not a copy.
            Assert.Same(db.MasterFolder.Photos.Single(), photo);
            Assert.Equal(added.Id, photo.Id);
            // 40x20 fits 55x55 as 55x28, centred: 13 black rows above it.
            Thumbnail small = photo.Thumbnails.First(t => t.Format.CorrelationId == 3004);
            // Worked through: 20 * 55 / 40 = 27.5 gives height 28, and (55 - 28) / 2 = 13.5 gives
            // 13 padding rows. The first thumbnail sits at offset 0 and takes 56 * 55 two-byte
            // pixels.
            Assert.Equal(new object[] { (short)55, (short)28, (short)13, 0, 56 * 55 * 2 }, new object[] { small.Width, small.Height, small.VerticalPadding, small.ThumbnailOffset, small.Size });
            // Row 5 lies in the black padding; row 27 is past the 13 padding rows, inside the red
            // picture.
            Assert.Equal(0, Pixel(small, 27, 5));
            Assert.Equal(0xF800, Pixel(small, 27, 27));
        }

        [Fact]
        public void OpeningKeepsTheSavedPhotosAndAppendsTheNextThumbnailsButCreatingFreshBacksTheFileUp()
        {
            iPhotoDBHelper db = new iPhotoDBHelper(folder, true, true);
            // A null album still puts the photo in the master album, as the ids read back below
            // show.
            db.AddPhoto(Picture("red.png", 10, 10, Color.Red), null);
            db.Save();

            // false opens the saved database instead of starting fresh.
            db = new iPhotoDBHelper(folder, true, false);
            PhotoHelper blue = db.AddPhoto(Picture("blue.png", 10, 10, Color.Blue), db.MasterFolder);
            Thumbnail small = blue.Thumbnails.First(t => t.Format.CorrelationId == 3004);
            // The new thumbnail is appended after the saved one, so its offset equals one
            // thumbnail's size.
            Assert.Equal(small.Size, small.ThumbnailOffset);
            Assert.Equal(0x001F, Pixel(small, 27, 27));
            db.Save();
            // Ids continue from the saved photo: 100, then 101.
            Assert.Equal(new[] { 100, 101 }, new iPhotoDBHelper(folder, true, false).MasterFolder.Photos.Select(p => p.Id));

            byte[] saved = File.ReadAllBytes(Path.Combine(folder, "Photo Database"));
            // Starting fresh again empties the photos and copies the previous file byte for byte
            // to "Photo Database.bak".
            db = new iPhotoDBHelper(folder, true, true);
            Assert.Empty(db.MasterFolder.Photos);
            Assert.Equal(saved, File.ReadAllBytes(Path.Combine(folder, "Photo Database.bak")));
        }

        [Fact]
        public void AThumbnailFileThatWouldPass32MiBGivesWayToTheNextFile()
        {
            Directory.CreateDirectory(Path.Combine(folder, "Thumbs"));
            // A file 100 bytes short of 0x2000000 (32 MiB), too small a gap for one more
            // thumbnail.
            using (FileStream full = File.Create(Path.Combine(folder, "Thumbs", "F3011_1.ithmb"))) full.SetLength(0x2000000 - 100);
            iPhotoDBHelper db = new iPhotoDBHelper(folder, true, true);
            db.AddPhoto(Picture("red.png", 10, 10, Color.Red), null);
            // The 3011 thumbnail moves on to F3011_2, while the 3004 format keeps its _1 file.
            Assert.Equal(new[] { "F3004_1.ithmb", "F3011_2.ithmb" }, db.iThumbToUpdate.Select(Path.GetFileName));
        }

        [Fact]
        public void APictureFileThatIsNotAnImageAddsNothing()
        {
            iPhotoDBHelper db = new iPhotoDBHelper(folder, true, true);
            string text = Path.Combine(folder, "note.jpg");
            File.WriteAllText(text, "not a picture");
            // A non-image throws and leaves neither a photo nor a pending thumbnail file behind.
            Assert.ThrowsAny<Exception>(() => db.AddPhoto(text, null));
            Assert.Empty(db.Photos);
            Assert.Empty(db.iThumbToUpdate);
        }
    }
}
