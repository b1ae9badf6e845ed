using System.IO;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// The local folder where the program keeps its working copies of the phone's files.
    /// </summary>
    public static class FileSystem
    {
        public static string PhoneDirectory
        {
            get
            {
                string folder = Path.Combine(Path.GetTempPath(), "PriviZo", "Phone");
                Directory.CreateDirectory(folder);
                return folder;
            }
        }
    }

    /// <summary>
    /// The phone's database files: where they are on the phone, and the names of the local ones.
    /// </summary>
    public static class CheckDBFile
    {
        public const string PYDAT = "py.dat";
        public const string PYCUSTOMDAT = "pycustom.dat";
        public const string AddressBook = "/var/mobile/Library/AddressBook/AddressBook.sqlitedb";
        public const string AddressBookImages = "/var/mobile/Library/AddressBook/AddressBookImages.sqlitedb";
    }
}
