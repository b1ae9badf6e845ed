using System.IO;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// A record that this code doesn't read: kept as its bytes and written back as they were.
    /// </summary>
    internal partial class UnknownMhod
    {
        public override void LoadItem(iPodDatabase db, BinaryReader reader)
        {
            this.ReadHeader(reader);
            this.data = reader.ReadBytes(this.TotalSize - 12);
        }

        public override void WriteItem(iPodDatabase db, BinaryWriter writer)
        {
            this.BeginItem(writer, this.TotalSize);
            writer.Write(this.data);
        }
    }
}
