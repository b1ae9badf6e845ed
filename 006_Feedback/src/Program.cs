using System;
using System.Windows.Forms;

namespace Feedback
{
    static class Program
    {
        /// <summary>
        /// The feedback program: its first argument names the phone kind (iPhone, Wm); none, or an
        /// unknown one, is Default.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            PhoneKind kind;
            if (args.Length > 0 && Enum.TryParse(args[0], true, out kind))
            {
                FuncUtils.PhoneKind = kind;
            }
            Application.EnableVisualStyles();
            Application.Run(new SendForm());
        }
    }
}
