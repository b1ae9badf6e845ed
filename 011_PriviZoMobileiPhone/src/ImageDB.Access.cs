/*
 * Reads and writes contact photos in the phone's images database through a SQLite connection that
 * the caller passes in. Each photo operation first asks IsIos4 which layout the database has, then
 * picks the SQL text for that layout and fills in the record id and format. Images are read from
 * the data column as raw bytes and decoded with System.Drawing. They are written back as PNG bytes
 * bound to the @data parameter. Dispose closes ImgConn and marks the database disabled.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// The contact photos, in the phone's images database: before 4.x one ABImage table of every
    /// format; from 4.x the full-size image in ABFullSizeImage and the thumbnails in ABThumbnailImage.
    /// </summary>
    public sealed partial class ImageDB
    {
        /// <summary>
        /// Picks the create script from the major version, the text before the first dot: "4.2.1"
        /// gives 4 and the 4.x script, "1.1" gives 1, and null or unparsable text gives 0 and the
        /// 2.x script. It returns true once Execute has run; if Execute throws, the state is not
        /// set to Enable.
        /// </summary>
        private bool CreateImageDB(SQLiteConnection conn, string iphoneVersion)
        {
            int major;
            int.TryParse((iphoneVersion ?? "").Split('.')[0], out major);
            Execute(conn, major >= 4 ? CreateDBSql4x : major == 1 ? CreateDBSql1X : CreateDBSql2X, null);
            m_state = DBStates.Enable;
            return true;
        }

        /// <summary>
        /// True when the probe query returns a first row; no rows makes ExecuteScalar return null.
        /// </summary>
        private static bool IsIos4(SQLiteConnection conn)
        {
            using (SQLiteCommand cmd = new SQLiteCommand(Isios4ImageDBSql, conn)) return cmd.ExecuteScalar() != null;
        }

        private static int Execute(SQLiteConnection conn, string sql, byte[] data)
        {
            using (SQLiteCommand cmd = new SQLiteCommand(sql, conn))
            {
                if (data != null) cmd.Parameters.AddWithValue("@data", data);
                return cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// The image in the row's data column, read as bytes: the older layouts declare that
        /// column TEXT, which would otherwise be read as a string.
        /// </summary>
        private static Image ToImage(SQLiteDataReader reader)
        {
            int column = reader.GetOrdinal("data");
            if (reader.IsDBNull(column)) return null;
            // GetBytes with a null buffer returns the field's length, which sizes the array before
            // the real read.
            byte[] bytes = new byte[reader.GetBytes(column, 0, null, 0, 0)];
            reader.GetBytes(column, 0, bytes, 0, bytes.Length);
            // An empty blob counts as no image. The MemoryStream is left open because an Image
            // made by FromStream reads from its stream for as long as it lives.
            return bytes.Length > 0 ? Image.FromStream(new MemoryStream(bytes)) : null;
        }

        /// <summary>
        /// Every stored image is re-encoded as PNG, whatever format it was loaded from.
        /// </summary>
        private static byte[] ToBytes(Image image)
        {
            using (MemoryStream stream = new MemoryStream())
            {
                image.Save(stream, ImageFormat.Png);
                return stream.ToArray();
            }
        }

        /// <summary>The person's photo of the format; null where there is none.</summary>
        private Photo GetPhoto(int record_id, PhotoFormats type, SQLiteConnection conn)
        {
            bool ios4 = IsIos4(conn);
            // Before 4.x, one query takes both id and format. From 4.x, the full-size image comes
            // from its own table by id, and a thumbnail is looked up by id and format.
            string sql = !ios4 ? string.Format(SelectOnePersonPhotoSql, record_id, (int)type)
                : type == PhotoFormats.ORIGINAL ? string.Format(SelectPersonSourcePhotoSql4x, record_id)
                : string.Format(SelectPersonThumbPhotoSqlIos4, record_id, (int)type);
            using (SQLiteCommand cmd = new SQLiteCommand(sql, conn))
            using (SQLiteDataReader reader = cmd.ExecuteReader())
            {
                if (!reader.Read()) return null;
                Photo photo = new Photo { Format = type, Data = ToImage(reader) };
                // Crop columns are read only for the older layout or for a 4.x full-size image.
                // The 4.x full-size query gives no crop_height, so InnerHeight keeps its default
                // there.
                if (!ios4 || type == PhotoFormats.ORIGINAL)
                {
                    photo.InnerX = Convert.ToInt32(reader["crop_x"]);
                    photo.InnerY = Convert.ToInt32(reader["crop_y"]);
                    photo.InnerWidth = Convert.ToInt32(reader["crop_width"]);
                    if (!ios4) photo.InnerHeight = Convert.ToInt32(reader["crop_height"]);
                }
                // A row whose data is null or empty is treated the same as no row.
                return photo.Data == null ? null : photo;
            }
        }

        private bool UpdatePhoto(int record_id, Photo srcImg, SQLiteConnection conn)
        {
            // Returns false without touching the database when there is no photo or no image in
            // it.
            if (srcImg == null || srcImg.Data == null) return false;
            // The "@data" text is formatted into the SQL so that it names the parameter Execute
            // binds to the PNG bytes.
            string sql = !IsIos4(conn) ? string.Format(UpdateContactPhotoSql, record_id, (int)srcImg.Format, srcImg.InnerX, srcImg.InnerY, srcImg.InnerWidth, srcImg.InnerHeight, "@data")
                : srcImg.Format == PhotoFormats.ORIGINAL ? string.Format(UpdateContactSourcePhotoSql4x, record_id, srcImg.InnerX, srcImg.InnerY, srcImg.InnerWidth, "@data")
                : string.Format(UpdateContactThumbPhotoSql4x, record_id, (int)srcImg.Format, "@data");
            return Execute(conn, sql, ToBytes(srcImg.Data)) > 0;
        }

        private bool DeletePhoto(int record_id, SQLiteConnection conn)
        {
            // True when at least one row for the record was deleted; the 4.x statement is used
            // whenever that layout is present.
            return Execute(conn, string.Format(IsIos4(conn) ? DeleteContactImgSql4x : DeleteContactImgSql, record_id), null) > 0;
        }

        /// <summary>Every person's photo of the format, by record_id.</summary>
        private SortedList<int, Image> GetAllImg(PhotoFormats type, SQLiteConnection conn)
        {
            // The pre-4.x query is formatted with a new GUID in its 32-digit "N" form as its first
            // argument, followed by the format number.
            string sql = !IsIos4(conn) ? string.Format(SelectAllSql, Guid.NewGuid().ToString("N"), (int)type)
                : type == PhotoFormats.ORIGINAL ? "SELECT record_id, data FROM ABFullSizeImage"
                : "SELECT record_id, data FROM ABThumbnailImage WHERE format = @format";
            SortedList<int, Image> images = new SortedList<int, Image>();
            using (SQLiteCommand cmd = new SQLiteCommand(sql, conn))
            {
                // @format is bound for every query, including the ones that do not use it.
                cmd.Parameters.AddWithValue("@format", (int)type);
                using (SQLiteDataReader reader = cmd.ExecuteReader())
                {
                    while (reader.Read())
                    {
                        Image image = ToImage(reader);
                        // Images that fail to decode as non-empty are skipped. The indexer means a
                        // repeated record_id keeps the last image read.
                        if (image != null) images[Convert.ToInt32(reader["record_id"])] = image;
                    }
                }
            }
            return images;
        }

        /// <summary>
        /// A second call finds ImgConn null and only sets the state to Disable again.
        /// </summary>
        public void Dispose()
        {
            ImgConn?.Dispose();
            ImgConn = null;
            m_state = DBStates.Disable;
        }
    }
}
