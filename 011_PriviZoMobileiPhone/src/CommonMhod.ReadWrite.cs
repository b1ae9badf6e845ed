/*
 * Reads and writes one detail item: a header that carries its type, unk1 and unk2, then a body
 * whose layout the type decides. Loading picks string, position-only, chapter or raw bytes by
 * type, and writing follows the same branches so that a loaded item can be written back. Unknown
 * kinds keep their bytes unchanged.
 */
using System.IO;
using System.Text;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// A string detail holds its position (1), its length in bytes, its encoding (2: UTF-8, else
    /// UTF-16), a zero and the text; a playlist item's position detail holds the position and zeros; chapter data and
    /// the other kinds are kept as they were read.
    /// </summary>
    internal partial class CommonMhod
    {
        public static bool IsStringType(DetailType type)
        {
            // Types 1 to 49 other than ChapterData, and 200 to 299, count as strings; 0 and below,
            // 50 to 199, and 300 and up do not.
            return ((int)type > 0 && (int)type < 50 && type != DetailType.ChapterData) || ((int)type >= 200 && (int)type < 300);
        }

        public bool IsString
        {
            get { return IsStringType(this.Type); }
        }

        Encoding TextEncoding
        {
            get { return this.unk3 == 2 ? Encoding.UTF8 : encoding; }
        }

        public override void LoadItem(iPodDatabase db, BinaryReader reader)
        {
            long start = reader.BaseStream.Position;
            this.ReadHeader(reader);
            this.Type = (DetailType)ReadInt32(reader);
            this.unk1 = ReadInt32(reader);
            this.unk2 = ReadInt32(reader);
            // The body starts HeaderSize bytes from the item's start, however many header bytes
            // were read here, so a longer header is skipped.
            reader.BaseStream.Position = start + this.HeaderSize;
            // length is the body size, used as it is for chapter and raw data.
            int length = this.TotalSize - this.HeaderSize;
            if (this.IsString)
            {
                this.Position = ReadInt32(reader);
                int bytes = ReadInt32(reader);
                this.unk3 = ReadInt32(reader);
                ReadInt32(reader);
                // The stored byte count, not a character count, decides how much is read; the zero
                // word before the text is skipped.
                this.Value = this.TextEncoding.GetString(reader.ReadBytes(bytes));
            }
            else if (this.Type == DetailType.Misc)
            {
                this.Position = ReadInt32(reader);
            }
            else if (this.Type == DetailType.ChapterData)
            {
                this.chapterData = reader.ReadBytes(length);
            }
            else
            {
                this.genericData = reader.ReadBytes(length);
            }
            // Moving to start plus TotalSize puts the next item at the right place even when the
            // body was not read to its end, as for position-only items.
            reader.BaseStream.Position = start + this.TotalSize;
        }

        public override void WriteItem(iPodDatabase db, BinaryWriter writer)
        {
            long start = this.BeginItem(writer, 0);
            writer.Write((int)this.Type);
            writer.Write(this.unk1);
            writer.Write(this.unk2);
            this.EndHeader(writer, start);
            if (this.IsString)
            {
                // A null Value is written as empty text, and the stored length is the encoded byte
                // count; with unk3 set to 2, "é" takes 2 bytes.
                byte[] bytes = this.TextEncoding.GetBytes(this.Value ?? string.Empty);
                writer.Write(this.Position);
                writer.Write(bytes.Length);
                writer.Write(this.unk3);
                writer.Write(0);
                writer.Write(bytes);
            }
            else if (this.Type == DetailType.Misc)
            {
                writer.Write(this.Position);
                // On load only the position is read back; these 16 zero bytes are passed over by
                // the jump to TotalSize.
                writer.Write(new byte[16]);
            }
            else
            {
                writer.Write((this.Type == DetailType.ChapterData ? this.chapterData : this.genericData) ?? new byte[0]);
            }
            this.EndItem(writer, start);
        }
    }
}
