/*
 * Holds one picture's catalogue row as public fields, from primary key and type through capture
 * time, size, rating, file location, duration and modification date; deriving from EventArgs lets
 * it travel as event data.
 */
#region Using Statements in PicturesDTO

using System;

#endregion

namespace PriviZo.Mobile.iPhone.Photos
{
    public class PicturesDTO : EventArgs
    {
        #region 定义

        public int primaryKey;
        public int type;
        public string title;
        public long captureTime;
        public int width;
        public int height;
        public int userRating;
        public int flagged;
        public int thumbnailIndex;
        public int orientation;
        public string directory;
        public string filename;
        public long duration;
        public DateTime recordModDate;

        #endregion
    }
}
