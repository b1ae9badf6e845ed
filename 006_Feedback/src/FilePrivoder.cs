/*
 * Reads version strings of installed components from HKEY_LOCAL_MACHINE keys and from the version
 * resources of executables on disk. Each lookup returns string.Empty when its key, value or file
 * is absent. GetiTunesVersion builds on the path from GetiTunesFileName. GetNdIpUpdateVersion
 * looks in Folder.AppFolder, while GetNdWMUpdateVersion looks in the current working directory,
 * which can differ from it.
 */
using System.IO;
using Microsoft.Win32;
using System.Diagnostics;

namespace Feedback
{
    public static  class FilePrivoder
    {
        public static string GetiTunesFileName()
        {
            RegistryKey iTunes = Registry.LocalMachine.OpenSubKey("Software\\Apple Inc.\\Apple Mobile Device Support");
            // A using block accepts a null key and then skips Dispose, so the null check can sit
            // inside it.
            using (iTunes)
            {
                if (iTunes == null || iTunes.GetValue("InstallDir") == null)
                {
                    return string.Empty;
                }
                string iTunesFile = iTunes.GetValue("InstallDir").ToString();
                // The DLL path is relative to the InstallDir value, so a missing bin folder
                // surfaces later as File.Exists being false.
                return Path.Combine(iTunesFile, "bin\\iTunesMobileDevice.dll");
            }
         }

        public static string GetiTunesVersion()
        {
            string iTunesFile = GetiTunesFileName();
            if (File.Exists(iTunesFile))
            {
                // ProductVersion is used here, while the other probes read FileVersion.
                return FileVersionInfo.GetVersionInfo(iTunesFile).ProductVersion;               
            }
            return string.Empty;
        }

        public static string GetASyncVersion()
        {
            return string.Empty;

        }

        public static string GetNdIpInstallVersion()
        {
            RegistryKey regSubNode = Registry.LocalMachine.OpenSubKey("Software\\PriviZo Zennenex Inc.\\91 PC Suite");

            // When the current key is missing, an older registry location is tried before giving
            // up.
            if (regSubNode == null)
            {
                //旧的软件注册表信息
                regSubNode = Registry.LocalMachine.OpenSubKey("Software\\网龙公司\\91手机助手");
            }
            if (regSubNode != null)
            {
                using (regSubNode)
                {
                    string[] versions = regSubNode.GetSubKeyNames();
                    // The name of the first subkey is taken as the installed version; with no
                    // subkeys the result is empty.
                    if (versions.Length > 0) return versions[0];
                }
            }

            return string.Empty;
        }


        public static string GetNdIpUpdateVersion()
        {
            string AppPath = Path.Combine(Folder.AppFolder, "iPhone Pc Suite.exe") ;

            if (File.Exists(AppPath))
            {
                return FileVersionInfo.GetVersionInfo(AppPath).FileVersion;
            }

            return string.Empty;
        }


        public static string GetNdWMUpdateVersion()
        {
            string BaseFolder = Directory.GetCurrentDirectory();
            // Trim removes backslashes at both ends before one is re-added, so "C:\App\" becomes
            // "C:\App\panda pc suite.exe".
            BaseFolder = BaseFolder.Trim(new char[] { '\\' }) + "\\" + FeadbackConst.wmPCSuite;
            if (File.Exists(BaseFolder))
            {
                return FileVersionInfo.GetVersionInfo(BaseFolder).FileVersion;
            }

            return string.Empty;
        }


    }
}
