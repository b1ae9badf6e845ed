/*
 * Public view of one album: wraps a PhotoFolder and keeps a parallel list of PhotoHelper objects,
 * one per FolderItem, looked up by photo id when the view is built.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// 照片信息封装类
    /// </summary>
    public class PhotoFolderHelper
    {
        PhotoFolder record;
        List<PhotoHelper> photos;
        public ReadOnlyCollection<PhotoHelper> Photos
        {
            // Each call returns a new read-only wrapper over the live list, so later Add calls
            // show through it.
            get { return new ReadOnlyCollection<PhotoHelper>(photos); }
        }       
        public int FolderID
        {
            get { return record.PlaylistId; }
        }
        public string Name
        {
            get { return record.FolderName; }
            set { this.record.FolderName = value; }
        }
        public bool IsMaster
        {
            get { return record.IsMaster; }
        }

        internal PhotoFolder Record
        {
            get { return record; }
        }

        internal PhotoFolderHelper(PhotoFolder record, iPhotoDBHelper dbhelper)
        {
            this.record = record;
            this.photos = new List<PhotoHelper>();
            PhotoHelper item;
            foreach (FolderItem folderItem in record.Items)
            {
                item = dbhelper.LookupPhotoById(folderItem.Id);
                photos.Add(item);
            }
        }

        /// <summary>
        /// Adds to both the record's items and the photo list, keeping them the same length and
        /// order; the new item uses the record's byte order.
        /// </summary>
        internal void Add(PhotoHelper photo)
        {
            record.Items.Add(new FolderItem(record.IsBE, photo.Id));
            photos.Add(photo);
        }
        
    }
}
