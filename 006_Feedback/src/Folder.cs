/*
 * Computes every program path once, in the static constructor, from the application base
 * directory, the user's Personal folder and the temp path. Through PathFormat and the literals,
 * most folder paths end in a backslash, so file names are appended by plain concatenation.
 * CheckFolder creates the working folders and ClearFolder deletes the temporary PC Suite tree.
 * Their overloads take any path. All four return false instead of throwing.
 */
using System;
using System.IO;

namespace Feedback
{
    public  static class Folder
    {
        /// <summary>
        /// Always ends with exactly one backslash, as set by PathFormat in the static constructor.
        /// </summary>
        public readonly static string AppFolder;
        public readonly static string MobileFolder;
        public readonly static string DownloadPkg;
        public readonly static string DataFolder;
        public readonly static string BackupFolder;
        public readonly static string ScreenSnapFolder;
        public readonly static string iPhoneIconsFolder;


        public readonly static string PcSuiteFolder;
        public readonly static string TempFolder;
        public readonly static string UpdaterApp;
        public readonly static string NewUpdaterApp;
        public readonly static string DllsFolder;
        public readonly static string NetworkErrorHtml;
        public readonly static string ConfigIniFile;

        /// <summary>
        /// The first creation that throws stops the remaining ones and makes the method return
        /// false.
        /// </summary>
        public static bool CheckFolder()
        {
            try
            {
                if (!Directory.Exists(PcSuiteFolder))
                {
                    Directory.CreateDirectory(PcSuiteFolder);
                }
                if (!Directory.Exists(TempFolder))
                {
                    Directory.CreateDirectory(TempFolder);
                }
                if (!Directory.Exists(DllsFolder))
                {
                    Directory.CreateDirectory(DllsFolder);
                }

                if (!Directory.Exists(DataFolder))
                {
                    Directory.CreateDirectory(DataFolder);
                }

                if (!Directory.Exists(BackupFolder))
                {
                    Directory.CreateDirectory(BackupFolder);
                }


                if (!Directory.Exists(ScreenSnapFolder))
                {
                    Directory.CreateDirectory(ScreenSnapFolder);
                }
                return true;

            }
            catch
            {
                return false;
            }
        }

        public static bool CheckFolder(string path)
        {
            try
            {
                // Builds each prefix in turn: for "C:\a\b" the loop visits "C:", then "C:\a", then
                // "C:\a\b". A trailing separator yields an empty last element, which only repeats
                // the full path with a backslash.
                string[] folders = path.Replace('/', '\\').Split('\\');

                for (int i = 1; i <= folders.Length; i++)
                {
                    string dir = string.Join("\\", folders, 0, i);
                    if (!Directory.Exists(dir))
                    {
                        Directory.CreateDirectory(dir);
                    }
                }
                // The result is the final existence check, not whether any folder was created.
                return (Directory.Exists(path));
            }
            catch
            {
                return false;
            }
        }


        /// <summary>
        /// Deleting PcSuiteFolder recursively also removes TempFolder, which lies inside it. A
        /// folder that is already absent counts as success.
        /// </summary>
        public static bool ClearFolder()
        {
            try
            {
                if (Directory.Exists(PcSuiteFolder))
                {
                    Directory.Delete(PcSuiteFolder, true);
                }
                return true;

            }
            catch
            { 
                return false; 
            }
        }


        public static bool ClearFolder(string path)
        {
            try
            {
                if (Directory.Exists(path))
                {
                    Directory.Delete(path, true);
                }
                return true;

            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Runs once, before any member of Folder is used, so every readonly path is fixed for the
        /// life of the process.
        /// </summary>
        static Folder()
        {
            AppFolder = PathFormat(AppDomain.CurrentDomain.BaseDirectory);

            // Starts from the Personal folder, with trailing backslashes removed so that only one
            // separator precedes the fixed subpath.
            MobileFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal).TrimEnd(new char[] { '\\' }) + @"\91 Mobile\iPhone\";
            DownloadPkg = MobileFolder + "\\Download Packages\\";
            DataFolder = MobileFolder + @"Data\";
            BackupFolder = MobileFolder + @"Backup\";
            ScreenSnapFolder = MobileFolder + @"ScreenSnap\";
            // This is the only path in the class built without a trailing backslash.
            iPhoneIconsFolder = MobileFolder + "iPhoneIcons";
          
            // TempFolder is nested inside this folder, so clearing one removes both.
            PcSuiteFolder = PathFormat(Path.GetTempPath()) + @"PC Suite\";
            TempFolder = PcSuiteFolder + @"temp\";
            UpdaterApp = AppFolder + @"AutoUpgrade.exe";
            NewUpdaterApp = AppFolder + @"Updater\AutoUpgrade.exe";
            DllsFolder = AppFolder + "Dlls\\";

            NetworkErrorHtml = AppFolder + "html\\local\\disconnected.html"; 

            ConfigIniFile = AppFolder + "Settings.ini";

        }

        /// <summary>
        /// Turns forward slashes into backslashes and collapses any trailing run of backslashes to
        /// one: "C:/x/y//" becomes "C:\x\y\".
        /// </summary>
        public static string PathFormat(string path) 
        {
            return path.Replace(@"/", @"\").TrimEnd(new char[] { '\\' }) + @"\";
        }
    }



}
