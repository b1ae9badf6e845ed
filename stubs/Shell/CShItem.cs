// Stand-in for the shell-browsing library's CShItem and CShItemList (an item of the Windows
// shell's namespace and a list of them), over the real file system: an item is a folder or a file.
using System;
using System.Collections;
using System.IO;
using System.Linq;

namespace PriviZo.Windows.Controls
{
    public class CShItem
    {
        public CShItem(string path)
        {
            Path = path ?? "";
            DisplayName = Path.Length == 0 ? "" : (System.IO.Path.GetFileName(Path.TrimEnd('/', '\\')) is string name && name.Length > 0 ? name : Path);
        }

        /// <summary>A special folder (its CSIDL number, as Environment.SpecialFolder counts them).</summary>
        public CShItem(int specialFolder)
            : this(FolderPath(specialFolder))
        {
            if (Path.Length == 0) DisplayName = ((Environment.SpecialFolder)specialFolder).ToString();
        }

        /// <summary>The special folder's path on this machine; "" where it has none.</summary>
        private static string FolderPath(int specialFolder)
        {
            try
            {
                return Environment.GetFolderPath((Environment.SpecialFolder)specialFolder);
            }
            catch (ArgumentException)
            {
                return "";
            }
        }

        public string Path { get; }

        public string DisplayName { get; private set; }

        public bool IsFolder => Directory.Exists(Path);

        public bool IsHidden => DisplayName.StartsWith(".") || (File.GetAttributes(Path) & FileAttributes.Hidden) != 0;

        /// <summary>The folders in this folder, by name; none where it isn't a folder or can't be read.</summary>
        public ArrayList GetDirectories()
        {
            try
            {
                return new ArrayList(Directory.GetDirectories(Path).OrderBy(d => d, StringComparer.OrdinalIgnoreCase).Select(d => new CShItem(d)).ToArray());
            }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException || e is ArgumentException)
            {
                return new ArrayList();
            }
        }

        public override string ToString() => DisplayName;
    }

    public class CShItemList : ArrayList
    {
    }
}
