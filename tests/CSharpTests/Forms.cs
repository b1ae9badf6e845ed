using System;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

// The tests share the windows' message loop and the environment: they run one at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace CSharpTests
{
    /// <summary>Reaches into forms as a user would: their controls, their handlers and their dialogs.</summary>
    static class Forms
    {
        /// <summary>An exception inside a modal loop would open Mono's error dialog, which no test answers: it is printed instead.</summary>
        static Forms()
        {
            Application.ThreadException += (sender, e) => Console.Error.WriteLine(e.Exception);
        }

        public static T Field<T>(object owner, string name)
        {
            return (T)owner.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(owner);
        }

        public static void Invoke(object owner, string method, params object[] args)
        {
            owner.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(owner, args);
        }

        /// <summary>Pumps messages until the condition holds or the time (15 seconds) is up.</summary>
        public static bool WaitFor(Func<bool> done, int milliseconds = 15000)
        {
            Stopwatch clock = Stopwatch.StartNew();
            while (!done() && clock.ElapsedMilliseconds < milliseconds)
            {
                Application.DoEvents();
                Thread.Sleep(20);
            }
            return done();
        }

        /// <summary>Answers the next modal dialog (a message box or a file dialog) while it is shown.</summary>
        public static System.Windows.Forms.Timer Answer(Action<Form> answer)
        {
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 200 };
            timer.Tick += (sender, e) =>
            {
                Form dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Modal);
                if (dialog != null)
                {
                    // A dialog that is still filling in its controls is answered at the next tick.
                    timer.Stop();
                    try { answer(dialog); }
                    catch (InvalidOperationException) { timer.Start(); }
                }
            };
            timer.Start();
            return timer;
        }

        public static void Click(Form dialog, string button)
        {
            dialog.Controls.OfType<Button>().First(b => b.Text == button).PerformClick();
        }
    }
}
