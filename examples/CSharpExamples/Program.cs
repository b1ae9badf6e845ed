/*
 * Console entry point. It picks an example by its first argument and hands on the remaining
 * arguments. The chosen example's result becomes the process exit code.
 */
using System;

namespace CSharpExamples
{
    static class Program
    {
        /// <summary>
        /// Several examples show WinForms windows or run its message loop, and these need a
        /// single-threaded apartment.
        /// </summary>
        [STAThread]
        static int Main(string[] args)
        {
            // With no arguments, the empty string falls through to the usage text.
            switch (args.Length > 0 ? args[0] : "")
            {
                case "music":
                    return MusicExample.Run(args[1], args[2]);
                case "albums":
                    // The file list is comma-separated, for example "a.jpg,b.jpg" gives two files.
                    return PhotoAlbumsExample.Run(args[1], args[2].Split(','));
                case "camera":
                    return CameraRollExample.Run(args[1]);
                case "photos":
                    return PhotosExample.Run(args[1].Split(','));
                case "vcal":
                    return CalendarFileExample.Run(args[1]);
                case "contactitem":
                    return CalendarFileExample.ShowContactItem();
                case "news":
                    return NewsExample.Run();
                case "theme":
                    return ThemeExample.Run();
                case "clock":
                    return ClockExample.Run();
                case "phone":
                    // The date is parsed using the current culture's formats.
                    return PhoneDataExample.Run(DateTime.Parse(args[1]));
                case "contacts":
                    return ContactsExample.Run();
                case "p2p":
                    return P2PExample.Run(args[1], args[2], args[3]);
                default:
                    // Any unknown or missing example name prints the usage and exits with 1.
                    Console.WriteLine("Examples: p2p BASE_URL SAVE_FOLDER FILE[,FILE...] | contacts | phone DATE (both with PHONE_ROOT) | clock | theme | news (with PHONE_ROOT) | vcal FILE | contactitem | photos FILE,FILE,... | camera FILE (with PHONE_ROOT) | albums FOLDER FILE,FILE,... | music FILE FILE (with PHONE_ROOT)");
                    return 1;
            }
        }
    }
}
