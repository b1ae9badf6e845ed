using System.IO;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// One thumbnail file (F&lt;format&gt;_&lt;n&gt;.ithmb): the pixel data of thumbnails of one
    /// format, one after another. A file grows to the given size at most; thumbnails that would
    /// pass it go to the file with the next number.
    /// </summary>
    internal class DataFile
    {
        /// <summary>
        /// The file on this machine.
        /// </summary>
        public string LocalPath { get; private set; }

        /// <summary>
        /// The file as the database names it (folders separated by colons).
        /// </summary>
        public string Name { get; private set; }

        public DataFile(string folder, string prefix, int correlationId, int length, ulong maxSize)
        {
            for (int number = 1; ; number++)
            {
                string file = "F" + correlationId + "_" + number + ".ithmb";
                LocalPath = Path.Combine(folder, file);
                Name = prefix + file;
                if (!File.Exists(LocalPath) || (ulong)(new FileInfo(LocalPath).Length + length) <= maxSize)
                {
                    break;
                }
            }
        }

        /// <summary>
        /// Adds a thumbnail's data at the end of the file and points its name record at it.
        /// </summary>
        public void Append(ImageName name, byte[] data)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(LocalPath));
            using (FileStream stream = new FileStream(LocalPath, FileMode.OpenOrCreate, FileAccess.Write))
            {
                name.SetData(stream, data, (int)stream.Length);
            }
            name.FileName = Name;
        }
    }
}
