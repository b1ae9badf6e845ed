using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using ndUtility.Imaging;

namespace PriviZo.Mobile.iPhone
{
    public delegate void DownloadEventHandler(object sender, DataTransferEventArgs e);

    /// <summary>
    /// The database file is a file record (mhfd) holding three data sets (mhsd): the images (a
    /// list, mhli, of mhii records), the albums (mhla, of mhba records) and the thumbnail files
    /// (mhlf, of mhif records). A list's header holds the number of its records where other
    /// headers hold their total size.
    /// </summary>
    public partial class iPhotoDBHelper
    {
        private static readonly string[] ListTags = { null, "mhli", "mhla", "mhlf" };

        /// <summary>
        /// The thumbnail formats made for each picture: for photos, or for track artwork.
        /// </summary>
        private int[] ThumbFormats => this.isPhoto
            ? new[] { (int)ThumbnailType.PhotoBrowser, (int)ThumbnailType.Misc }
            : new[] { (int)ThumbnailType.CoverFlow, (int)ThumbnailType.TrackBrowser };

        /// <summary>
        /// Reads the database anew; createFresh, or a database that has no file yet, starts an empty
        /// one with its master album.
        /// </summary>
        public void Reload(bool createFresh)
        {
            this.photos.Clear();
            this.trackPhotos.Clear();
            this.folders.Clear();
            this.Photos.Clear();
            this.addedPhotos.Clear();
            this.removedPhotos.Clear();
            this.iThumbPathList.Clear();
            this.masterFolder = null;
            if (createFresh || !File.Exists(this.PhotoDbPath))
            {
                this.masterFolder = this.CreateFolder();
                return;
            }
            using (BinaryReader reader = new BinaryReader(File.OpenRead(this.PhotoDbPath)))
            {
                int[] file = this.ReadHeader(reader, "mhfd", 3);
                for (int set = 0; set < file[3]; set++)
                {
                    long start = reader.BaseStream.Position;
                    int[] dataSet = this.ReadHeader(reader, "mhsd", 1);
                    PhotoDataSetIndex index = (PhotoDataSetIndex)dataSet[1];
                    int count = this.ReadHeader(reader, ListTags[(int)index], 0)[0];
                    for (int i = 0; i < count && index != PhotoDataSetIndex.FileList; i++)
                    {
                        if (index == PhotoDataSetIndex.ImageList)
                        {
                            ImageItem record = new ImageItem(this.IsBE);
                            record.Read(reader);
                            PhotoHelper photo = new PhotoHelper(record);
                            this.photos[record.Id] = photo;
                            this.Photos.Add(photo);
                            if (!this.isPhoto)
                            {
                                this.trackPhotos[record.TrackId] = photo;
                            }
                        }
                        else
                        {
                            PhotoFolder record = new PhotoFolder(this.IsBE);
                            record.Read(reader);
                            this.folders.Add(new PhotoFolderHelper(record, this));
                        }
                    }
                    reader.BaseStream.Position = start + dataSet[0];
                }
            }
            this.masterFolder = this.folders.FirstOrDefault(folder => folder.IsMaster);
        }

        /// <summary>
        /// Adds an album with the given id (-1: the next free one). The first album of a database
        /// is its master album.
        /// </summary>
        public PhotoFolderHelper CreateFolder(int id)
        {
            PhotoFolder record = new PhotoFolder(this.IsBE)
            {
                PlaylistId = id < 0 ? NextId(this.folders.Select(folder => folder.FolderID)) : id,
                IsMaster = this.folders.Count == 0,
                PreviousPlaylistId = this.folders.Count == 0 ? 0 : this.folders[this.folders.Count - 1].FolderID,
            };
            PhotoFolderHelper created = new PhotoFolderHelper(record, this);
            this.folders.Add(created);
            return created;
        }

        /// <summary>
        /// The photo of an id, or null where the database has none.
        /// </summary>
        internal PhotoHelper LookupPhotoById(int id)
        {
            PhotoHelper photo;
            this.photos.TryGetValue(id, out photo);
            return photo;
        }

        /// <summary>
        /// Adds a picture file as a new photo of the master album and of the album given. Its
        /// thumbnails go into the thumbnail files at once (iThumbToUpdate lists the files that
        /// changed); Save writes the database.
        /// </summary>
        public PhotoHelper AddPhoto(string file, PhotoFolderHelper folder)
        {
            using (Image image = Image.FromFile(file))
            {
                ImageItem record = new ImageItem(this.IsBE) { Id = NextId(this.photos.Keys), SourceImageSize = (int)new FileInfo(file).Length };
                PhotoHelper photo = new PhotoHelper(record);
                foreach (int format in this.ThumbFormats)
                {
                    photo.AddThumbnail(this.MakeThumbnail(image, iPodUtility.LookupThumbFormat(format)));
                }
                this.photos[record.Id] = photo;
                this.Photos.Add(photo);
                this.addedPhotos.Add(photo);
                this.masterFolder.Add(photo);
                if (folder != null && folder != this.masterFolder)
                {
                    folder.Add(photo);
                }
                return photo;
            }
        }

        public void Save()
        {
            this.SaveStarted?.Invoke(this, EventArgs.Empty);
            Directory.CreateDirectory(Path.GetDirectoryName(this.PhotoDbPath));
            using (EndianBinaryWriter writer = new EndianBinaryWriter(File.Create(this.PhotoDbPath), this.IsBE))
            {
                long file = this.WriteHeader(writer, "mhfd", 0x84, 0, 0, 2, 3, 0, NextId(this.photos.Keys));
                this.WriteDataSet(writer, PhotoDataSetIndex.ImageList, this.Photos.Select(photo => (iPhotoDbBase)photo.Record).ToList());
                this.WriteDataSet(writer, PhotoDataSetIndex.FolderList, this.folders.Select(folder => (iPhotoDbBase)folder.Record).ToList());
                long set = this.WriteHeader(writer, "mhsd", 0x60, 0, (int)PhotoDataSetIndex.FileList);
                this.WriteHeader(writer, ListTags[(int)PhotoDataSetIndex.FileList], 0x5c, this.ThumbFormats.Length);
                foreach (int format in this.ThumbFormats)
                {
                    this.WriteHeader(writer, "mhif", 0x7c, 0x7c, 0, format, iPodUtility.LookupThumbFormat(format).Size);
                }
                ItemBase.PatchTotal(writer, set);
                ItemBase.PatchTotal(writer, file);
            }
            this.addedPhotos.Clear();
            this.removedPhotos.Clear();
            this.SaveEnded?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        /// Draws the picture to fit the format's size, centred, packs its pixels and adds them to
        /// the format's thumbnail file.
        /// </summary>
        private ImageName MakeThumbnail(Image image, ThumbFormat format)
        {
            double scale = Math.Min((double)format.RealWidth / image.Width, (double)format.RealHeight / image.Height);
            ImageName name = new ImageName(this.IsBE)
            {
                CorrelationId = format.CorrelationId,
                ImageWidth = (short)Math.Max(1, Math.Round(image.Width * scale)),
                ImageHeight = (short)Math.Max(1, Math.Round(image.Height * scale)),
                OccupySpace = format.OccupySpace,
            };
            name.HorizontalPadding = (short)((format.AppleWidth - name.ImageWidth) / 2);
            name.VerticalPadding = (short)((format.AppleHeight - name.ImageHeight) / 2);
            byte[] data;
            using (Bitmap canvas = new Bitmap(format.AppleWidth, format.AppleHeight))
            using (Graphics graphics = Graphics.FromImage(canvas))
            {
                graphics.Clear(Color.Black);
                graphics.DrawImage(image, name.HorizontalPadding, name.VerticalPadding, name.ImageWidth, name.ImageHeight);
                data = ImagePacker.ToRgb565(canvas, format.PackFormat == PackFormat.Rgb565BE);
            }
            string folder = Path.Combine(Path.GetDirectoryName(this.PhotoDbPath), this.isPhoto ? "Thumbs" : "");
            this.dfr = new DataFile(folder, this.isPhoto ? ":Thumbs:" : ":", format.CorrelationId, data.Length, MapSize);
            this.dfr.Append(name, data);
            if (!this.iThumbPathList.Contains(this.dfr.LocalPath))
            {
                this.iThumbPathList.Add(this.dfr.LocalPath);
            }
            return name;
        }

        private void WriteDataSet(BinaryWriter writer, PhotoDataSetIndex index, IList<iPhotoDbBase> records)
        {
            long set = this.WriteHeader(writer, "mhsd", 0x60, 0, (int)index);
            this.WriteHeader(writer, ListTags[(int)index], 0x5c, records.Count);
            foreach (iPhotoDbBase record in records)
            {
                record.Write(writer);
            }
            ItemBase.PatchTotal(writer, set);
        }

        /// <summary>
        /// Writes a header: the tag, the header's size, the second word (a total size that
        /// ItemBase.PatchTotal fills in, or a list's count), the values, then zeros to the header's size.
        /// </summary>
        private long WriteHeader(BinaryWriter writer, string tag, int headerSize, int second, params int[] values)
        {
            long start = writer.BaseStream.Position;
            ItemBase.WriteTag(writer, tag, this.IsBE);
            writer.Write(headerSize);
            writer.Write(second);
            foreach (int value in values)
            {
                writer.Write(value);
            }
            writer.Write(new byte[headerSize - 12 - 4 * values.Length]);
            return start;
        }

        /// <summary>
        /// Reads a header and leaves the reader at its end: the second word, then count values.
        /// </summary>
        private int[] ReadHeader(BinaryReader reader, string tag, int count)
        {
            long start = reader.BaseStream.Position;
            ItemBase.ReadTag(reader, tag, this.IsBE);
            int headerSize = iPodUtility.MaybeSwap(reader.ReadInt32(), this.IsBE);
            int[] values = new int[count + 1];
            for (int i = 0; i <= count; i++)
            {
                values[i] = iPodUtility.MaybeSwap(reader.ReadInt32(), this.IsBE);
            }
            reader.BaseStream.Position = start + headerSize;
            return values;
        }

        private static int NextId(IEnumerable<int> ids)
        {
            return ids.Concat(new[] { 99 }).Max() + 1;
        }
    }
}
