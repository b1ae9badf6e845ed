using System.IO;
using Stubs;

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

        public bool Exists(string phonePath)
        {
            return File.Exists(PhoneFolder.Map(phonePath));
        }

        public void Delete(string phonePath)
        {
            File.Delete(PhoneFolder.Map(phonePath));
        }

        /// <summary>Removes the folder with all in it; nothing where there is no such folder.</summary>
        public void DeleteDirectory(string phonePath)
        {
            string folder = PhoneFolder.Map(phonePath);
            if (Directory.Exists(folder)) Directory.Delete(folder, true);
        }

        public override string ToString()
        {
            return function;
        }
    }
}
