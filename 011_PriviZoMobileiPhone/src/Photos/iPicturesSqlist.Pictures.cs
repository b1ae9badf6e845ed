/*
 * Keeps the picture lists from the phone's Photos.sqlite, worked on in a local copy that
 * Connection opens on first use. Each entry is built by Take from the file named by its row, then
 * Fill copies primaryKey, type, title and captureTime from the row. Add, delete and edit change
 * both the phone's files and the local rows. Changed then uploads the whole database back and sets
 * the edit and restart flags.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Drawing;
using System.IO;
using System.Linq;
using nd.SDT;

namespace PriviZo.Mobile.iPhone.Photos
{
    /// <summary>
    /// The pictures as the phone's photo database lists them (Photos.sqlite, table Photo: a row each,
    /// its file under directory and filename in the phone's Media folder), in a local copy that is
    /// written back after a change; the phone must then restart its photo service (isNeedRestart).
    /// </summary>
    public partial class iPicturesSqlist
    {
        private const string PhotoDatabase = "/var/mobile/Media/PhotoData/Photos.sqlite";
        private const string MediaFolder = "/var/mobile/Media/";
        /// <summary>
        /// Null until Connection is first used, and again after Dispose.
        /// </summary>
        private SQLiteConnection conn;
        /// <summary>
        /// Empty at first, so Open picks a file in PhoneDirectory. Later opens reuse that path,
        /// deleting the file and downloading it again.
        /// </summary>
        private string localDatabase;
        /// <summary>
        /// Both flags are set by Changed and never cleared here.
        /// </summary>
        private bool isEditTable;
        private bool m_isNeedRestar;

        private SQLiteConnection Connection
        {
            // The first use downloads the phone's database into the local copy and opens it.
            get { return conn ?? (conn = PhoneDatabase.Open(this, PhotoDatabase, ref localDatabase, null)); }
        }

        private void Changed()
        {
            // Uploads the local copy over the phone's database, so each row change must already be
            // written to the file. The flags are set even if the upload returns false.
            PhoneDatabase.Transfer(this, PhotoDatabase, localDatabase, false, null);
            isEditTable = true;
            m_isNeedRestar = true;
        }

        private iPictures Row(Command phone, DataRow row)
        {
            // For example, directory "DCIM/100APPLE" and filename "IMG_0001.JPG" give
            // /var/mobile/Media/DCIM/100APPLE/IMG_0001.JPG.
            return Fill(Take(phone, MediaFolder + row["directory"] + "/" + row["filename"]), row);
        }

        /// <summary>The entry with the columns that its row in table Photo holds.</summary>
        private iPictures Fill(iPictures pic, int primaryKey)
        {
            // Rows[0] throws when no row has the key.
            return Fill(pic, PhoneDatabase.Query(Connection, "SELECT * FROM Photo WHERE primaryKey = @p0", primaryKey).Rows[0]);
        }

        private static iPictures Fill(iPictures pic, DataRow row)
        {
            pic.primaryKey = Convert.ToInt32(row["primaryKey"]);
            pic.type = Convert.ToInt32(row["type"]);
            pic.title = row["title"].ToString();
            // A null captureTime becomes 0.
            pic.captureTime = row["captureTime"] is DBNull ? 0 : Convert.ToInt64(row["captureTime"]);
            return pic;
        }

        public override List<iPictures> LoadPictures()
        {
            // Clearing first keeps a reload from listing pictures twice; rows come in primaryKey
            // order.
            Clear();
            using (Command phone = new Command())
                foreach (DataRow row in PhoneDatabase.Query(Connection, "SELECT * FROM Photo ORDER BY primaryKey").Rows)
                {
                    iPictures pic = Row(phone, row);
                    ListOf(pic.filename).Add(pic);
                }
            return m_PicturesList;
        }

        /// <summary>The rows (pictures, or for false screenshots) that the lists don't have yet.</summary>
        public override List<iPictures> CheckNewPic(bool PicType)
        {
            // Keys from both lists count as known, so a row already listed as either kind is not
            // taken again.
            int[] known = m_PicturesList.Concat(m_ScreenShutList).Select(p => p.primaryKey).ToArray();
            using (Command phone = new Command())
                return PhoneDatabase.Query(Connection, "SELECT * FROM Photo ORDER BY primaryKey").Rows.Cast<DataRow>()
                    .Where(r => !known.Contains(Convert.ToInt32(r["primaryKey"])) && IsScreenshot(r["filename"].ToString()) != PicType)
                    .Select(r => Row(phone, r)).ToList();
        }

        public override iPictures AddPictures(string file)
        {
            using (Command phone = new Command())
            {
                iPictures pic = Upload(phone, file, NextName(phone, IsScreenshot(file) ? ".PNG" : ".JPG"));
                // Take's directory, such as "/var/mobile/Media/DCIM/100APPLE", loses the
                // 18-character MediaFolder prefix and becomes "DCIM/100APPLE", the form Row joins
                // back.
                string directory = pic.directory.Substring(MediaFolder.Length);
                // The title is the source file name without its extension, and captureTime is
                // seconds since Epoch. last_insert_rowid returns the new primaryKey, which Fill
                // uses to read the row back into the entry.
                using (SQLiteCommand cmd = PhoneDatabase.Command(Connection, "INSERT INTO Photo (type, title, captureTime, width, height, " +
                    "directory, filename, recordModDate) VALUES (0, @p0, @p1, @p2, @p3, @p4, @p5, @p6); SELECT last_insert_rowid()",
                    Path.GetFileNameWithoutExtension(file), (long)(DateTime.Now - PhoneDatabase.Epoch).TotalSeconds, pic.width, pic.height, directory, pic.filename, DateTime.Now))
                    Fill(pic, Convert.ToInt32(cmd.ExecuteScalar()));
                ListOf(pic.filename).Add(pic);
                // Runs after the insert, so the uploaded database includes the new row.
                Changed();
                OnAddPicturesContact(this, pic);
                return pic;
            }
        }

        public override bool DeletePictures(iPictures pic)
        {
            // The row is deleted first. When no row matches, the method returns false and leaves
            // the files and lists alone.
            using (SQLiteCommand cmd = PhoneDatabase.Command(Connection, "DELETE FROM Photo WHERE primaryKey = @p0", pic.primaryKey))
                if (cmd.ExecuteNonQuery() == 0) return false;
            using (Command phone = new Command())
            {
                phone.DeleteFile(pic.PiciPath);
                phone.DeleteFile(pic.ThumbiPath);
            }
            ListOf(pic.filename).Remove(pic);
            Changed();
            OnDelPicturesContact(this, pic);
            return true;
        }

        public override iPictures EditPictures(string localPath, iPictures pic)
        {
            using (Command phone = new Command())
            {
                iPictures edited = Upload(phone, localPath, pic.PiciPath);
                // Only the size and modification date change; title, type and captureTime stay as
                // they were.
                using (SQLiteCommand cmd = PhoneDatabase.Command(Connection, "UPDATE Photo SET width = @p0, height = @p1, recordModDate = @p2 " +
                    "WHERE primaryKey = @p3", edited.width, edited.height, DateTime.Now, pic.primaryKey))
                    cmd.ExecuteNonQuery();
                // Take's entry has no database fields, so they are copied from the existing row
                // under the old key.
                Fill(edited, pic.primaryKey);
                Replace(pic, edited);
                Changed();
                return edited;
            }
        }

        public override iPictures EditPictures(Image newImage, iPictures pic)
        {
            return EditPictures(SaveEdit(newImage, pic), pic);
        }

        public override void GenerateBTHToPhone(Image srcImage, string srcbth, string locBth)
        {
            ThumbToPhone(srcImage, srcbth, locBth);
        }

        public override void Clear()
        {
            ClearLists();
        }

        /// <summary>
        /// Closes the local copy's connection without uploading it; Changed has already uploaded
        /// after each change, and the next Connection use downloads the database again.
        /// </summary>
        public void Dispose()
        {
            conn?.Dispose();
            conn = null;
        }
    }
}
