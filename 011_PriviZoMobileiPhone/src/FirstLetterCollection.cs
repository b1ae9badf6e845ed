/*
 * Holds five empty hashtables, one each for tracks, artists, albums, genres and composers. All
 * five are created together in the constructor, so none of them is null.
 */
using System.Collections;

namespace PriviZo.Mobile.iPhone
{
    internal class FirstLetterCollection
    {
        private Hashtable TrackHashtable;
        private Hashtable ArtistHashtable;
        private Hashtable AlbumHashtable;
        private Hashtable GenreHashtable;
        private Hashtable ComposerHashtable;

        public FirstLetterCollection()
        {
            TrackHashtable = new Hashtable();
            ArtistHashtable = new Hashtable();
            AlbumHashtable = new Hashtable();
            GenreHashtable = new Hashtable();
            ComposerHashtable = new Hashtable();
        }
    }
}
