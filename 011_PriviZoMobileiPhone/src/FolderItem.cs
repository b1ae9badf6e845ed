/*
 * Binary album entry tagged "mhia" that holds one photo id plus an unnamed integer.
 */
using System.IO;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// 相簿项，记录中Id为图片id
    /// </summary>
    internal class FolderItem : iPhotoDbBase
    {
        int unk1;
        public int Id;

        public FolderItem(bool isbe) :this(isbe,0)
        {
        }

        public FolderItem(bool isbe, int id):base(isbe)
        {
            this.Name = "mhia";
            Id = id;
            recordPadding = 20;
        }

        /// <summary>
        /// Reads unk1 and then Id, in the same order WriteFields writes them, so a record that is
        /// read writes back unchanged.
        /// </summary>
        protected override void ReadFields(BinaryReader reader)
        {
            unk1 = ReadInt32(reader);
            Id = ReadInt32(reader);
        }

        protected override void WriteFields(BinaryWriter writer)
        {
            writer.Write(unk1);
            writer.Write(Id);
        }
    }
}
