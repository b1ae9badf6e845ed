/*
 * Carries a photo's GPS and time data as text. Latitude and longitude each have a value, a
 * reference field and an Ex variant. The time is kept both as a string and as a DateTime. Image
 * and file sizes are also stored. Every value is stored as given, with no parsing.
 */
using System;
using System.Windows.Forms;

namespace PriviZo.Functions.Photos
{
    public class GPSData
    {
        private string _latitudeEx;
        public string LatitudeEx
        {
            get { return _latitudeEx; }
            set { _latitudeEx = value; }
        }

        private string _longitudeEx;
        public string LongitudeEx
        {
            get { return _longitudeEx; }
            set { _longitudeEx = value; }
        }
        private string _latitudeRef;
        public string LatitudeRef
        {
            get { return _latitudeRef; }
            set { _latitudeRef = value; }
        }
        private string _latitude;
        public string Latitude
        {
            get { return _latitude; }
            set { _latitude = value; }
        }
        private string _longitudeRef;
        public string LongitudeRef
        {
            get { return _longitudeRef; }
            set { _longitudeRef = value; }
        }
        private string _longitude;
        public string Longitude
        {
            get { return _longitude; }
            set { _longitude = value; }
        }
        private string _datetime;
        public string Datetime
        {
            get { return _datetime; }
            set { _datetime = value; }
        }
        /// <summary>
        /// Starts at DateTime.MinValue, so a caller can tell that no time was assigned by comparing
        /// against MinValue.
        /// </summary>
        private DateTime _datetimeEx = DateTime.MinValue;

        public DateTime DatetimeEx
        {
            get { return _datetimeEx; }
            set { _datetimeEx = value; }
        }
        /// <summary>
        /// ImageSize and FileSize start as string.Empty rather than null, so they can be shown or
        /// joined without a null check. The other strings start as null.
        /// </summary>
        private string _imageSize = string.Empty;

        public string ImageSize
        {
            get { return _imageSize; }
            set { _imageSize = value; }
        }

        private string _fileSize = string.Empty;
        public string FileSize
        {
            get { return _fileSize; }
            set { _fileSize = value; }
        }
    }
}
