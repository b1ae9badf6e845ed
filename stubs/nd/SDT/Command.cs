// Stand-in for the device link nd.SDT.Command: file work on the phone folder (PHONE_ROOT), and the
// phone installer's plain answer to a pickup trigger, a moment after it is sent. The phone's own installer is not rebuilt.
using System;
using System.IO;
using System.Text;
using System.Threading;
using Stubs;

namespace nd.SDT
{
    public class Command : IDisposable
    {
        /// <summary>Where the stand-in puts a package that it takes from a pickup trigger.</summary>
        public const string InstalledPath = "/Applications";

        /// <summary>The phone's installer takes a moment to see a trigger (milliseconds).</summary>
        public const int PickupDelay = 500;

        public bool IsConnected
        {
            get { return PhoneFolder.Root != null; }
        }

        public bool Exists(string phonePath)
        {
            string local = PhoneFolder.Map(phonePath);
            return File.Exists(local) || Directory.Exists(local);
        }

        /// <summary>Copies a local file to the phone. A file named "...pickup" is a trigger for the phone's installer.</summary>
        public bool UploadFile(string localFile, string phonePath)
        {
            string local = PhoneFolder.Map(phonePath);
            Directory.CreateDirectory(Path.GetDirectoryName(local));
            File.Copy(localFile, local, true);
            if (Path.GetFileName(local).EndsWith("pickup", StringComparison.OrdinalIgnoreCase))
                new Thread(() => { Thread.Sleep(PickupDelay); Pickup(local); }) { IsBackground = true }.Start();
            return true;
        }

        /// <summary>Copies a file of the phone to a local file; false where the phone has no such file.</summary>
        public bool DownloadFile(string phonePath, string localFile)
        {
            string local = PhoneFolder.Map(phonePath);
            if (!File.Exists(local)) return false;
            File.Copy(local, localFile, true);
            return true;
        }

        public bool DeleteFile(string phonePath)
        {
            string local = PhoneFolder.Map(phonePath);
            if (!File.Exists(local)) return false;
            File.Delete(local);
            return true;
        }

        /// <summary>Deletes a phone folder with all in it; false where the phone has no such folder.</summary>
        public bool DeleteDirectory(string phonePath)
        {
            string local = PhoneFolder.Map(phonePath);
            if (!Directory.Exists(local)) return false;
            Directory.Delete(local, true);
            return true;
        }

        /// <summary>The names of the files in a phone folder; none where the phone has no such folder.</summary>
        public string[] GetFiles(string phoneFolder)
        {
            string local = PhoneFolder.Map(phoneFolder);
            return Directory.Exists(local) ? Array.ConvertAll(Directory.GetFiles(local), Path.GetFileName) : new string[0];
        }

        /// <summary>
        /// The trigger's first line is the action, its second the package's phone path. A package that
        /// can be read is moved into the installed place and the trigger goes; otherwise the failure
        /// marker (the trigger's path and ".f") is written.
        /// </summary>
        private static void Pickup(string trigger)
        {
            if (!File.Exists(trigger)) return;
            string[] lines = File.ReadAllLines(trigger);
            string package = lines.Length > 1 ? PhoneFolder.Map(lines[1].Trim()) : "";
            if (lines.Length > 1 && lines[0].Trim() == "install" && IsPackage(package))
            {
                string target = PhoneFolder.Map(InstalledPath + "/" + Path.GetFileName(package));
                Directory.CreateDirectory(Path.GetDirectoryName(target));
                if (File.Exists(target)) File.Delete(target);
                File.Move(package, target);
            }
            else
            {
                File.WriteAllText(trigger + ".f", "failed");
            }
            File.Delete(trigger);
        }

        /// <summary>A zip (.pxl) or an ar archive (.deb).</summary>
        private static bool IsPackage(string file)
        {
            if (!File.Exists(file)) return false;
            byte[] head = new byte[8];
            using (FileStream fs = File.OpenRead(file)) fs.Read(head, 0, 8);
            string magic = Encoding.ASCII.GetString(head);
            return magic.StartsWith("PK\u0003\u0004") || magic == "!<arch>\n";
        }

        public void Dispose()
        {
        }
    }
}
