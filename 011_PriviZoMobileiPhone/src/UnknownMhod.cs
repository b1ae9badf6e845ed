/*
 * Holds a raw byte buffer for a detail record; its constructor only passes the byte order to the
 * base class.
 */
using System.IO.Compression;

namespace PriviZo.Mobile.iPhone
{
    internal partial class UnknownMhod : TrackDbBase
    {
        private byte[] data;

        public UnknownMhod(bool isbe)
            : base(isbe)
        {
        }
    }
}
