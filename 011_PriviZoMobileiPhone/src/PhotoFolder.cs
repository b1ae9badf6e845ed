/*
 * Reads and writes one binary album record tagged "mhba": a fixed block of settings, then a name
 * detail record, then one FolderItem per photo. ReadFields stores the item count in itemCount, and
 * ReadChildren uses it to know how many items to read, so the fields must be read before the
 * children. On write the count comes from Items.Count, which keeps it in line with any items added
 * since the read.
 */
using System;
using System.Collections.Generic;
using System.IO;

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

        /// <summary>
        /// Unnamed values that are read from the record and written back as they are, so a round
        /// trip keeps them intact.
        /// </summary>
        int unk1;
        short unk2;
        int unk3;
        int unk4;

        PhotoDetail nameRecord;

        public IList<FolderItem> Items { get; private set; }
        public string FolderName
        {
            get { return nameRecord.Value; }
            set { nameRecord.Value = value; }
        }
        Dictionary<int, FolderItem> items = new Dictionary<int, FolderItem>();

        //mhba
        public PhotoFolder(bool isbe):base(isbe)
        {
            this.Name = "mhba";
            nameRecord = new PhotoDetail(IsBE);
            nameRecord.Type = PhotoDetailType.String;
            nameRecord.BrokenChildPadding = true;
            // The name record is a String detail with BrokenChildPadding set. Items starts empty,
            // so writing a new folder records a count of 0.
            recordPadding = 84;
            Items = new List<FolderItem>();
        }

        public void RemoveItem(int id)
        {
            items.Remove(id);
        }

        protected override void ReadFields(BinaryReader reader)
        {
            // The first integer is read and discarded; WriteFields always writes 1 in its place.
            ReadInt32(reader);
            itemCount = ReadInt32(reader);
            PlaylistId = ReadInt32(reader);
            unk1 = ReadInt32(reader);
            unk2 = ReadInt16(reader);
            // Example: a stored byte of 1 gives IsMaster true; 2, or any other value, gives false,
            // which WriteFields then saves as 2.
            IsMaster = reader.ReadByte() == 1;
            PlayMusic = reader.ReadBoolean();
            Repeat = reader.ReadBoolean();
            Random = reader.ReadBoolean();
            ShowTitles = reader.ReadBoolean();
            TransitionDirection = reader.ReadByte();
            SlideDuration = ReadInt32(reader);
            TransitionDuration = ReadInt32(reader);
            unk3 = ReadInt32(reader);
            unk4 = ReadInt32(reader);
            TrackId = ReadInt64(reader);
            PreviousPlaylistId = ReadInt32(reader);
        }

        /// <summary>
        /// The album's kind is 1 for the master album and 2 for the others.
        /// </summary>
        protected override void WriteFields(BinaryWriter writer)
        {
            // Write order and sizes mirror ReadFields: four Int32, one Int16, six single bytes
            // (kind, four booleans, transition direction), four Int32, one Int64 and one Int32,
            // for 52 bytes in all.
            writer.Write(1);
            writer.Write(Items.Count);
            writer.Write(PlaylistId);
            writer.Write(unk1);
            writer.Write(unk2);
            writer.Write((byte)(IsMaster ? 1 : 2));
            writer.Write(PlayMusic);
            writer.Write(Repeat);
            writer.Write(Random);
            writer.Write(ShowTitles);
            writer.Write(TransitionDirection);
            writer.Write(SlideDuration);
            writer.Write(TransitionDuration);
            writer.Write(unk3);
            writer.Write(unk4);
            writer.Write(TrackId);
            writer.Write(PreviousPlaylistId);
        }

        int itemCount;

        /// <summary>
        /// The children are the name's detail record, then one item for each photo.
        /// </summary>
        protected override void ReadChildren(BinaryReader reader)
        {
            // Items is cleared first, so reading a record a second time replaces the list instead
            // of appending to it. The read order must stay in step with WriteChildren.
            nameRecord.Read(reader);
            Items.Clear();
            for (int i = 0; i < itemCount; i++)
            {
                FolderItem item = new FolderItem(IsBE);
                item.Read(reader);
                Items.Add(item);
            }
        }

        protected override void WriteChildren(BinaryWriter writer)
        {
            nameRecord.Write(writer);
            foreach (FolderItem item in Items)
            {
                item.Write(writer);
            }
        }
    }
}
