/*
 * Describes one photo record: GPS latitude and longitude, a place id, a hashcode string, a
 * creation date, a path on the phone, image and file sizes as text, an index, a four-slot Addresss
 * array and a local file path. The eight-argument constructor fills the metadata in one call,
 * while PhotoId, Index, Addresss and LocalPath are left for callers to set. GetiPhonePath and
 * GetLocalPath return the same values as PhonePath and LocalPath.
 */
#region Using Statements in EPPhotoDTO

using System;
#endregion

namespace PriviZo.Mobile.iPhone.Photos
{
    [System.Serializable]
    public class EPPhotoDTO : IItemDownloadPath
    {
        #region 属性

        /// <summary>
        /// 照片编号
        /// </summary>
        private int photoId=-1;
        /// <summary>
        /// PhotoId defaults to -1 and neither constructor sets it, so records keep -1 until a
        /// caller assigns one; Index behaves the same way.
        /// </summary>
        public int PhotoId
        {
            get { return photoId; }
            set { photoId = value; }
        }
        /// <summary>
        /// Gps位置(纬度)
        /// </summary>
        private float gps_latitude=-1;
        public float Gps_latitude
        {
            get { return gps_latitude; }
            set { gps_latitude = value; }
        }
        private float gps_longitude=-1;
        /// <summary>
        /// Gps位置（经度）
        /// </summary>
        public float Gps_longitude
        {
            get { return gps_longitude; }
            set { gps_longitude = value; }
        }
        /// <summary>
        /// 地 点 编 号
        /// </summary>
        private int placeId=-1;
        public int PlaceId
        {
            get { return placeId; }
            set { placeId = value; }
        }
        /// <summary>
        /// 索 引 值
        /// </summary>
        private string hashcode = string.Empty;
        /// <summary>
        /// Hashcode is a plain string stored as given; it does not take part in GetHashCode.
        /// </summary>
        public string Hashcode
        {
            get { return hashcode; }
            set { hashcode = value; }
        }

        /// <summary>
        /// 添加时间
        /// </summary>
        private System.DateTime createDate = DateTime.MinValue;
        public System.DateTime CreateDate
        {
            get { return createDate; }
            set { createDate = value; }
        }

        /// <summary>
        /// 手机保存路径
        /// </summary>
        private string phonePath = string.Empty;
        public string PhonePath
        {
            get { return phonePath; }
            set { phonePath = value; }
        }

        /// <summary>
        /// 图片尺寸
        /// </summary>
        private string imageSize = string.Empty;
        /// <summary>
        /// ImageSize and FileSize are kept as text, so any numeric comparison needs parsing by the
        /// caller.
        /// </summary>
        public string ImageSize
        {
            get { return imageSize; }
            set { imageSize = value; }
        }

        /// <summary>
        /// 文件大小
        /// </summary>
        private string fileSize = string.Empty;
        public string FileSize
        {
            get { return fileSize; }
            set { fileSize = value; }
        }

        /// <summary>
        /// 索引
        /// </summary>
        private int index = -1;
        public int Index
        {
            get { return index; }
            set { index = value; }
        }

        /// <summary>
        /// 地址
        /// </summary>
        public string[] Addresss = new string[4];

        /// <summary>
        /// 本地文件
        /// </summary>
        private string localPath;
        /// <summary>
        /// localPath has no initializer, so unlike PhonePath it is null until set, and GetLocalPath
        /// returns null for a fresh record.
        /// </summary>
        public string LocalPath
        {
            get { return localPath; }
            set { localPath = value; }
        }
        #endregion

        #region 构造函数
        /// <summary>
        /// Copies eight values straight into the fields without validation; photoId, index,
        /// localPath and Addresss keep their defaults.
        /// </summary>
        public EPPhotoDTO(float gps_latitude, float gps_longitude, int placeId, string hashcode, System.DateTime createtime, string phonepath, string imageSize, string fileSize)
        {
            this.gps_latitude = gps_latitude;
            this.gps_longitude = gps_longitude;
            this.placeId = placeId;
            this.hashcode = hashcode;
            this.createDate = createtime;
            this.phonePath = phonepath;
            this.imageSize = imageSize;
            this.fileSize = fileSize;
        }
        public EPPhotoDTO()
        {
        }
        #endregion

        #region EPlayer
        /// <summary>
        /// Returns phonePath directly, the same value the PhonePath getter gives.
        /// </summary>
        public string GetiPhonePath()
        {
            return this.phonePath;
        }

        public string GetLocalPath()
        {
            return this.localPath;
        }
        #endregion
    }
}
