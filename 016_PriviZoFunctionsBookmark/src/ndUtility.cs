using System.IO;
using nd.SDT;

namespace PriviZo.Tools
{
    public static class ndUtility
    {
        /// <summary>
        /// The phone's bookmarks database (Safari's), taken through the phone link into the
        /// program's temp folder: the local copy's path, of no file where the phone has none.
        /// </summary>
        public static string getBookmarksFilename()
        {
            string local = Path.Combine(Path.GetTempPath(), "PriviZo", "Bookmarks.db");
            Directory.CreateDirectory(Path.GetDirectoryName(local));
            File.Delete(local);
            using (Command phone = new Command())
                if (phone.IsConnected) phone.DownloadFile("/var/mobile/Library/Safari/Bookmarks.db", local);
            return local;
        }
    }
}
