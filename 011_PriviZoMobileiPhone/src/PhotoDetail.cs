using System.IO;
using System.Text;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// A detail record (mhod) of the photo database: a string (an album name, UTF-8), a file name
    /// (UTF-16), or a container that holds one image name record (a thumbnail, or the full-size
    /// picture).
    /// </summary>
    internal class PhotoDetail : iPhotoDbBase
    {
        public PhotoDetailType Type;
        public string Value;
        public ImageName Image;

        /// <summary>
        /// A string is padded to four bytes; with broken child padding the header's padding length
        /// says 0 even so.
        /// </summary>
        public bool BrokenChildPadding;

        public PhotoDetail(bool isbe) : base(isbe)
        {
            this.Name = "mhod";
            recordPadding = 8;
        }

        bool IsContainer
        {
            get { return Type == PhotoDetailType.ThumbnailContainer || Type == PhotoDetailType.ImageContainer; }
        }

        Encoding TextEncoding
        {
            get
            {
                if (Type == PhotoDetailType.String)
                {
                    return Encoding.UTF8;
                }
                return IsBE ? Encoding.BigEndianUnicode : Encoding.Unicode;
            }
        }

        byte[] ValueBytes
        {
            get { return TextEncoding.GetBytes(Value ?? string.Empty); }
        }

        protected override void ReadFields(BinaryReader reader)
        {
            Type = (PhotoDetailType)ReadInt16(reader);
            reader.ReadBytes(2);
        }

        protected override void WriteFields(BinaryWriter writer)
        {
            int padding = IsContainer || BrokenChildPadding ? 0 : (4 - ValueBytes.Length % 4) % 4;
            writer.Write((short)Type);
            writer.Write((byte)0);
            writer.Write((byte)padding);
        }

        protected override void ReadChildren(BinaryReader reader)
        {
            if (IsContainer)
            {
                Image = new ImageName(IsBE);
                Image.Read(reader);
                return;
            }
            int length = ReadInt32(reader);
            int encoding = ReadInt32(reader);
            ReadInt32(reader);
            byte[] bytes = reader.ReadBytes(length);
            Value = (encoding == 1 ? Encoding.UTF8 : TextEncoding).GetString(bytes);
        }

        protected override void WriteChildren(BinaryWriter writer)
        {
            if (IsContainer)
            {
                Image.Write(writer);
                return;
            }
            byte[] bytes = ValueBytes;
            writer.Write(bytes.Length);
            writer.Write(Type == PhotoDetailType.String ? 1 : 2);
            writer.Write(0);
            writer.Write(bytes);
            writer.Write(new byte[(4 - bytes.Length % 4) % 4]);
        }
    }
}
