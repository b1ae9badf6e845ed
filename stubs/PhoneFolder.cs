// Stand-in for the phone: every phone path (/private/var/..., /var/mobile/...) lies beneath the
// local folder named by the environment variable PHONE_ROOT. All device link stand-ins go through here.
using System;
using System.IO;

namespace Stubs
{
    public static class PhoneFolder
    {
        /// <summary>The local folder that holds the phone's file system, or null when no phone is attached.</summary>
        public static string Root
        {
            get
            {
                string root = Environment.GetEnvironmentVariable("PHONE_ROOT");
                return string.IsNullOrEmpty(root) || !Directory.Exists(root) ? null : root;
            }
        }

        /// <summary>The local path of a phone path.</summary>
        public static string Map(string phonePath)
        {
            if (Root == null) throw new IOException("No phone is connected (PHONE_ROOT is not a folder).");
            string relative = phonePath.Replace('\\', '/').TrimStart('/').Replace('/', Path.DirectorySeparatorChar);
            return Path.Combine(Root, relative);
        }
    }
}
