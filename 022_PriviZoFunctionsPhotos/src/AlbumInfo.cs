/*
 * Pairs a ListViewGroup with three display strings: image size, file size and shoot time. Each
 * value is kept as text and stored as given, with no parsing or checks.
 */
using System.Windows.Forms;

namespace PriviZo.Functions.Photos
{
    public class AlbumInfo
    {
        /// <summary>
        /// Stays null until Group is assigned.
        /// </summary>
        private ListViewGroup group;

        public ListViewGroup Group
        {
            get { return group; }
            set { group = value; }
        }

        private string _imageSize;
        public string ImageSize
        {
            get { return _imageSize; }
            set { _imageSize = value; }
        }
        private string _fileSize;
        public string FileSize
        {
            get { return _fileSize; }
            set { _fileSize = value; }
        }
        private string _shootTime;
        public string ShootTime
        {
            get { return _shootTime; }
            set { _shootTime = value; }
        }
    }
}
