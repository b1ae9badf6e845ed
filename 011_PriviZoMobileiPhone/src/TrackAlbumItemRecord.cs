/*
 * An "mhia" album record holding a list of detail records that callers add, remove or clear.
 * Details gives a read-only view of them in insertion order.
 */
using System.Collections.ObjectModel;
using System.Collections.Generic;

namespace PriviZo.Mobile.iPhone
{
    internal partial class TrackAlbumItemRecord : TrackDbBase
    {
        public TrackAlbumItemRecord(bool isbe)
            : base(isbe)
        {
            Name = "mhia";
            HeaderSize = 0x58;
        }

        public ReadOnlyCollection<CommonMhod> Details => new(details);

        public void Clear()
        {
            this.details.Clear();
        }

        public void Remove(CommonMhod item)
        {
            // Removes the first matching reference; an absent item is ignored.
            this.details.Remove(item);
        }

        public void Add(CommonMhod item)
        {
            this.details.Add(item);
        }

        private List<CommonMhod> details = new();
    }
}
