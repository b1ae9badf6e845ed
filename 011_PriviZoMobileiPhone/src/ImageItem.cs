/*
 * An "mhii" image record of the artwork or photo database. It holds an id, the linked track id, a
 * rating, two dates, the source size, a full-size name record, and image name records kept in
 * three separate lists.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Collections.ObjectModel;
using System.IO.Compression;
using ndUtility.Imaging;

namespace PriviZo.Mobile.iPhone
{
    internal partial class ImageItem : iPhotoDbBase
    {
        #region unk

        int unk1;
        int unk2;

        #endregion
        /// <summary>
        /// names, newNames and removedNames are separate lists, and Clear empties only names.
        /// </summary>
        private List<ImageName> names = new();
        private List<ImageName> newNames = new();
        private List<ImageName> removedNames = new();

        public int Id;
        public long TrackId;
        public int Rating;
        /// <summary>
        /// Both dates default to the moment the instance is created.
        /// </summary>
        public DateTime OriginalDate = DateTime.Now;
        public DateTime DigitizedDate = DateTime.Now;
        public int SourceImageSize;
        public ImageName FullName;

        /// <summary>
        /// Each read returns a new read-only wrapper over the live list. Later changes to the list
        /// show through it, but callers cannot add or remove entries.
        /// </summary>
        public IList<ImageName> Names => new ReadOnlyCollection<ImageName>(this.names);

        public IList<ImageName> NewNames => new ReadOnlyCollection<ImageName>(this.newNames);

        public IList<ImageName> RemovedNames => new ReadOnlyCollection<ImageName>(this.removedNames);

        public ImageItem(bool isbe) : base(isbe)
        {
            this.Name = "mhii";
            this.recordPadding = 100;
            // FullName gets its own record with the same byte order as this item.
            this.FullName = new ImageName(isbe);
        }
        public void Clear()
        {
            this.names.Clear();
        }
    }
}
