/*
 * Reads and writes the track list, whose header's second word counts the tracks that follow rather
 * than giving a byte size. Tracks are kept keyed by Id, and WriteItem writes them in the order of
 * the map's values.
 */
using System.Collections;
using System.IO;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// The track list (mhlt): its header counts the tracks that follow it.
    /// </summary>
    internal partial class TrackList
    {
        public void Add(Track track)
        {
            // Keyed by Id, so the list holds one track per Id.
            tracks.Add(track.Id, track);
        }

        public IEnumerator GetEnumerator()
        {
            return tracks.Values.GetEnumerator();
        }

        public override void LoadItem(iPodDatabase db, BinaryReader reader)
        {
            long start = reader.BaseStream.Position;
            this.ReadHeader(reader);
            reader.BaseStream.Position = start + this.HeaderSize;
            // Cleared first so a second load does not mix in tracks from an earlier one.
            tracks.Clear();
            foreach (Track track in this.LoadItems(db, reader, this.TotalSize, isbe => new Track(isbe)))
            {
                this.Add(track);
            }
        }

        public override void WriteItem(iPodDatabase db, BinaryWriter writer)
        {
            long start = this.BeginItem(writer, tracks.Count);
            this.EndHeader(writer, start);
            WriteItems(db, writer, tracks.Values);
        }
    }
}
