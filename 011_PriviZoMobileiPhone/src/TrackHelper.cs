namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// One track of the music database.
    /// </summary>
    public class TrackHelper
    {
        Track record;

        public int Id
        {
            get { return record.Id; }
        }

        public string Title
        {
            get { return record.GetString(DetailType.Title); }
            set { record.SetString(DetailType.Title, value); }
        }

        public string Artist
        {
            get { return record.GetString(DetailType.Artist); }
            set { record.SetString(DetailType.Artist, value); }
        }

        public string Album
        {
            get { return record.GetString(DetailType.Album); }
            set { record.SetString(DetailType.Album, value); }
        }

        /// <summary>
        /// The file on the phone, its folders separated by colons (":iTunes_Control:Music:F01:ABCD.mp3").
        /// </summary>
        public string Location
        {
            get { return record.GetString(DetailType.Location); }
        }

        public int Size
        {
            get { return record.Size; }
        }

        /// <summary>
        /// The file on this machine that Save copies to the phone, for a track added since.
        /// </summary>
        internal string SourceFile;

        internal Track Record
        {
            get { return record; }
        }

        internal TrackHelper(Track record)
        {
            this.record = record;
        }
    }
}
