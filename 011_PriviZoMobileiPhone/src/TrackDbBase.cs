/*
 * Base class for track database records. Each record must write itself. By default, loading reads
 * only the record's header through ReadHeader; subclasses can override LoadItem to read more.
 */
using System.IO;
using System.IO.Compression;

namespace PriviZo.Mobile.iPhone
{
    internal abstract partial class TrackDbBase : ItemBase
    {
        public TrackDbBase(bool isbe) : base(isbe) { }

        #region ItemBase
        public abstract void WriteItem(iPodDatabase db, BinaryWriter writer);

        public virtual void LoadItem(iPodDatabase db, BinaryReader reader)
        {
            this.ReadHeader(reader);
        }
        #endregion
    }
}
