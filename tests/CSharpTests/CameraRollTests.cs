/*
 * Tests two picture stores against a temporary DCIM/100APPLE folder under PHONE_ROOT. One store
 * works from the files alone and the other from the Photos.sqlite database. The constructor seeds
 * a 40x30 JPEG, a 20x40 PNG and a text file with a .JPG name. Each test loads, adds, edits and
 * deletes through one store, then checks the files, the rows and the events that Watch records.
 * Dispose clears the process-wide variable.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using PriviZo.Mobile.iPhone.Photos;
using Xunit;

namespace CSharpTests
{
    /// <summary>The camera roll's pictures, as files of a phone folder (PHONE_ROOT) and as rows of its photo database.</summary>
    public class CameraRollTests : IDisposable
    {
        private readonly string phone = Path.Combine(Path.GetTempPath(), "rolltest_" + Guid.NewGuid().ToString("N"));
        private readonly List<string> events = new List<string>();

        public CameraRollTests()
        {
            Directory.CreateDirectory(Path.Combine(phone, "var/mobile/Media/DCIM/100APPLE"));
            Environment.SetEnvironmentVariable("PHONE_ROOT", phone);
            Picture("var/mobile/Media/DCIM/100APPLE/IMG_0001.JPG", 40, 30, ImageFormat.Jpeg);
            Picture("var/mobile/Media/DCIM/100APPLE/IMG_0002.PNG", 20, 40, ImageFormat.Png);
            // The file is not an image despite its name, yet it still loads, with a size of 0x0.
            File.WriteAllText(Path.Combine(phone, "var/mobile/Media/DCIM/100APPLE/NOTE.JPG"), "not a picture");
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("PHONE_ROOT", null);
            Directory.Delete(phone, true);
        }

        private string Picture(string path, int width, int height, ImageFormat format)
        {
            string file = Path.Combine(phone, path);
            // The bitmap is disposed once it is saved.
            using (Bitmap picture = new Bitmap(width, height)) picture.Save(file, format);
            return file;
        }

        private void Watch(IiPictures pictures)
        {
            pictures.AddPicturesContact += (s, p) => events.Add("Added " + p.filename);
            pictures.DelPicturesContact += (s, p) => events.Add("Deleted " + p.filename);
        }

        private bool OnPhone(string name)
        {
            return File.Exists(Path.Combine(phone, "var/mobile/Media/DCIM/100APPLE", name));
        }

        [Fact]
        public void FilesLoadAddEditAndDeleteThePicturesOfTheCameraFolder()
        {
            iPicturesFiles pictures = new iPicturesFiles();
            Watch(pictures);
            List<iPictures> loaded = pictures.LoadPictures();
            // JPG files go into the loaded list; the PNG goes into ScreenShutList instead.
            Assert.Equal(new[] { "IMG_0001.JPG:40x30", "NOTE.JPG:0x0" }, loaded.Select(p => p.filename + ":" + p.width + "x" + p.height));
            Assert.Equal("IMG_0002.PNG", pictures.ScreenShutList.Single().filename);

            // The picture is copied in under the next name after IMG_0001 and IMG_0002. Its phone
            // path starts with a slash.
            iPictures added = pictures.AddPictures(Picture("new.jpg", 100, 50, ImageFormat.Jpeg));
            Assert.Equal("/var/mobile/Media/DCIM/100APPLE/IMG_0003.JPG", added.PiciPath);
            Assert.True(OnPhone("IMG_0003.THM"));
            // A THM thumbnail keeps the aspect ratio: 100x50 becomes 75 wide, and 50*75/100 = 37.5
            // is cut to 37.
            using (Image thumb = Image.FromFile(Path.Combine(phone, "var/mobile/Media/DCIM/100APPLE/IMG_0003.THM")))
                Assert.Equal(new Size(75, 37), thumb.Size);

            // The edited picture takes the new bitmap's size, and the returned object replaces the
            // old one in the list.
            iPictures edited = pictures.EditPictures(new Bitmap(10, 20), loaded[0]);
            Assert.Equal(10, edited.width);
            Assert.Same(edited, pictures.PicturesList[0]);

            Assert.True(pictures.DeletePictures(added));
            Assert.False(OnPhone("IMG_0003.JPG"));
            // A second delete of the same picture returns false.
            Assert.False(pictures.DeletePictures(added));
            Assert.True(pictures.isNeedSync);
            // Only the add and the delete raise events; loading and editing raise none.
            Assert.Equal(new[] { "Added IMG_0003.JPG", "Deleted IMG_0003.JPG" }, events);
        }

        [Fact]
        public void NewPicturesAreThoseThatTheListsDontHold()
        {
            iPicturesFiles pictures = new iPicturesFiles();
            // Loading first fills the lists with the seeded files, so only files made afterwards
            // count as new.
            pictures.LoadPictures();
            Picture("var/mobile/Media/DCIM/100APPLE/IMG_0004.JPG", 8, 8, ImageFormat.Jpeg);
            Picture("var/mobile/Media/DCIM/100APPLE/IMG_0005.PNG", 8, 8, ImageFormat.Png);
            // true returns the new JPGs and false the new PNGs, each list holding only the one
            // file not already loaded.
            Assert.Equal("IMG_0004.JPG", pictures.CheckNewPic(true).Single().filename);
            Assert.Equal("IMG_0005.PNG", pictures.CheckNewPic(false).Single().filename);
        }

        [Fact]
        public void TheDatabaseListsAddsAndDeletesRowsAndWritesThemBackToThePhone()
        {
            string database = Path.Combine(phone, "var/mobile/Media/PhotoData/Photos.sqlite");
            Directory.CreateDirectory(Path.GetDirectoryName(database));
            // A minimal Photo table with one row that points at the seeded IMG_0001.JPG.
            using (SQLiteConnection conn = new SQLiteConnection("Data Source=" + database))
            using (SQLiteCommand cmd = new SQLiteCommand("CREATE TABLE Photo (primaryKey INTEGER PRIMARY KEY, type INTEGER, title TEXT, captureTime INTEGER, width INTEGER, height INTEGER, directory TEXT, filename TEXT, recordModDate TIMESTAMP);" +
                "INSERT INTO Photo (type, title, captureTime, width, height, directory, filename) VALUES (0, 'first', 1000, 40, 30, 'DCIM/100APPLE', 'IMG_0001.JPG')", conn))
            {
                conn.Open();
                cmd.ExecuteNonQuery();
            }
            iPicturesSqlist pictures = new iPicturesSqlist();
            Watch(pictures);
            Assert.Equal("first", pictures.LoadPictures().Single().title);
            // isNeedRestart is still false straight after loading.
            Assert.False(pictures.isNeedRestart);

            iPictures added = pictures.AddPictures(Picture("beach.jpg", 30, 30, ImageFormat.Jpeg));
            // The new row takes the next key, 2, and its title is the file name without the
            // extension.
            Assert.Equal(2, added.primaryKey);
            Assert.Equal("beach", added.title);
            // Editing keeps the row's title.
            Assert.Equal("first", pictures.EditPictures(Picture("sunset.jpg", 20, 10, ImageFormat.Jpeg), pictures.PicturesList[0]).title);
            Assert.True(pictures.DeletePictures(pictures.PicturesList[0]));
            // A key that is not in the list returns false.
            Assert.False(pictures.DeletePictures(new iPictures { primaryKey = 99 }));
            pictures.Dispose();

            Assert.True(pictures.isNeedRestart);
            // After Dispose, the deleted row's file is gone from the phone folder.
            Assert.False(OnPhone("IMG_0001.JPG"));
            using (SQLiteConnection conn = new SQLiteConnection("Data Source=" + database))
            using (SQLiteCommand cmd = new SQLiteCommand("SELECT title || ':' || directory || '/' || filename FROM Photo", conn))
            {
                conn.Open();
                // Only the added row is left, its file named IMG_0003.JPG because the folder
                // already holds IMG_0001 and IMG_0002.
                Assert.Equal("beach:DCIM/100APPLE/IMG_0003.JPG", cmd.ExecuteScalar());
            }
            Assert.Equal(new[] { "Added IMG_0003.JPG", "Deleted IMG_0001.JPG" }, events);
        }
    }
}
