using System;
using System.Collections.Generic;

namespace PriviZo.Mobile.iPhone
{    
    /// <summary>
    /// 相簿表，映射数据库中的记录，维护照片ID列表
    /// </summary>
    internal class PhotoFolder : iPhotoDbBase
    {
        /// <summary>
        /// 相簿Id，0表示该记录为相簿记录
        /// </summary>
        public int PlaylistId;
        /// <summary>
        /// 是否是主数据相簿，有且只有一个主数据
        /// </summary>
        public bool IsMaster;
        /// <summary>
        /// 放映时，相簿项是否播放音乐
        /// </summary>
        public bool PlayMusic;
        /// <summary>
        /// 放映时，是否重复播放相簿项
        /// </summary>
        public bool Repeat;
        /// <summary>
        /// 放映时，播放相簿项是否随机播？
        /// </summary>
        public bool Random ;
        /// <summary>
        /// 放映时，是否显示相簿项的标题
        /// </summary>
        public bool ShowTitles;
        /// <summary>
        /// 传输的方向？
        /// </summary>
        public byte TransitionDirection;
        /// <summary>
        /// 停留时间
        /// </summary>
        public int SlideDuration;
        /// <summary>
        /// 传输持续时间？
        /// </summary>
        public int TransitionDuration;
        /// <summary>
        /// 音乐曲目ID，当PlayMusic为true才有意义
        /// </summary>
        public long TrackId;
        /// <summary>
        /// 在iOS中上一个相簿的ID
        /// </summary>
        public int PreviousPlaylistId;

        int unk1;
        short unk2;
        int unk3;
        int unk4;

        PhotoDetail nameRecord;

        /// <summary>
        /// The public item list and the id-keyed dictionary below are separate collections.
        /// </summary>
        public IList<FolderItem> Items { get; private set; }
        public string FolderName
        {
            get { return nameRecord.Value; }
            set { nameRecord.Value = value; }
        }
        /// <summary>
        /// RemoveItem only touches this dictionary, keyed by photo id; the Items list is left as it
        /// was.
        /// </summary>
        Dictionary<int, FolderItem> items = new Dictionary<int, FolderItem>();

        //mhba
        public PhotoFolder(bool isbe):base(isbe)
        {
            // The record tag written for an album.
            this.Name = "mhba";
            // The album name is kept as a child string detail rather than a plain field, and
            // FolderName reads and writes through it.
            nameRecord = new PhotoDetail(IsBE);
            nameRecord.Type = PhotoDetailType.String;
            // The name detail uses the child padding variant the format needs for album names.
            nameRecord.BrokenChildPadding = true;
            // Fixed padding for an album record; the file layout depends on it.
            recordPadding = 84;
        }

        public void RemoveItem(int id)
        {
            // Removing an id that is absent does nothing, as Dictionary.Remove just returns false.
            items.Remove(id);
        }
    }
}
