/*
 * Wraps an image item record as a photo with one Thumbnail per name of the record, built once when
 * constructed. AddThumbnail adds the name to the record and a matching Thumbnail to the list, so
 * the two stay in step.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// One photo (or one track's artwork) of the database, with its thumbnails.
    /// </summary>
    public class PhotoHelper
    {
        ImageItem record;
        List<Thumbnail> thumbnails = new List<Thumbnail>();

        public int Id
        {
            get { return record.Id; }
        }

        public ReadOnlyCollection<Thumbnail> Thumbnails
        {
            // Each call makes a new read-only view over the live list, so thumbnails added later
            // also appear through an older view.
            get { return new ReadOnlyCollection<Thumbnail>(thumbnails); }
        }

        internal ImageItem Record
        {
            get { return record; }
        }

        internal PhotoHelper(ImageItem record)
        {
            this.record = record;
            // Names added to the record by other means after this point get no Thumbnail here.
            foreach (ImageName name in record.Names)
            {
                thumbnails.Add(new Thumbnail(this, name));
            }
        }

        internal void AddThumbnail(ImageName name)
        {
            record.AddName(name);
            thumbnails.Add(new Thumbnail(this, name));
        }
    }
}
