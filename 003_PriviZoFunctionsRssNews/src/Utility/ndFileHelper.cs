using System.IO;
using System.Linq;
using nd.SDT;

namespace PriviZo.Utility
{
    /// <summary>
    /// Files of a function on the phone, through the phone link: paths are the phone's.
    /// </summary>
    public class ndFileHelper
    {
        private readonly string function;

        public ndFileHelper(string function)
        {
            this.function = function;
        }

        /// <summary>Whether the phone has a file (not a folder) at the path.</summary>
        public bool Exists(string phonePath)
        {
            using (Command phone = new Command())
                return phone.GetFiles(Path.GetDirectoryName(phonePath)).Contains(Path.GetFileName(phonePath));
        }

        public void Delete(string phonePath)
        {
            using (Command phone = new Command()) phone.DeleteFile(phonePath);
        }

        /// <summary>Removes the folder with all in it; nothing where there is no such folder.</summary>
        public void DeleteDirectory(string phonePath)
        {
            using (Command phone = new Command()) phone.DeleteDirectory(phonePath);
        }

        public override string ToString()
        {
            return function;
        }
    }
}
