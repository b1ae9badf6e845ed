/*
 * Exercises the feedback form. Its constructor builds a diagnostic report from the machine and
 * from the data files left for the current phone kind. Send either mails the report or asks about
 * missing fields, Save writes the report to a file, and the help link handler runs. Modal dialogs
 * are answered by timers from Forms.Answer. Dispose deletes the written files, closes every open
 * form and resets the phone kind to Default, which the send test relies on for its attachment
 * name.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Feedback;
using Xunit;

namespace CSharpTests
{
    public class FeedbackTests : IDisposable
    {
        private readonly List<string> files = new List<string>();

        public void Dispose()
        {
            foreach (string file in files) File.Delete(file);
            // ToArray copies the list first, because closing a form removes it from OpenForms.
            foreach (Form form in Application.OpenForms.Cast<Form>().ToArray()) form.Close();
            FuncUtils.PhoneKind = PhoneKind.Default;
        }

        /// <summary>The crash and phone data files that the suite leaves for the kind.</summary>
        private void WriteSuiteData(PhoneKind kind, string folder)
        {
            Folder.CheckFolder();
            DataTable phone = new DataTable("phone");
            foreach (string column in new[] { "Serial", "Version", "Daemon", "sysinfo", "model" }) phone.Columns.Add(column);
            // The serial marks the kind, and the report test looks for the 4.2.1 firmware and the
            // HTC-X model.
            phone.Rows.Add("SN-" + kind, "4.2.1", "1.5", "iPhone3,1", "HTC-X");
            files.Add(Path.Combine(folder, FeadbackConst.DiagnosticName));
            files.Add(Path.Combine(folder, FeadbackConst.ExceptionFileName));
            // The last two entries of files are the diagnostic file and the exception file added
            // just above.
            Assert.True(Common.Serialize(files[files.Count - 2], phone));
            Assert.True(Common.Serialize(files[files.Count - 1], new InvalidOperationException("Sync crashed in " + kind)));
            // The kind is set last, so the next SendForm reads this kind's files.
            FuncUtils.PhoneKind = kind;
        }

        [Fact]
        public void OpenBuildsTheReportFromTheMachineAndTheSuitesDataFiles()
        {
            // iPhone data goes in the suite's temp folder and the report shows its firmware. Wm
            // data goes in the system temp path and the report shows its model.
            foreach (var kind in new[] { Tuple.Create(PhoneKind.iPhone, Folder.TempFolder, "Firmware version:        4.2.1"),
                                         Tuple.Create(PhoneKind.Wm, Path.GetTempPath(), "Model:                   HTC-X") })
            {
                WriteSuiteData(kind.Item1, kind.Item2);
                // Constructing the form is enough, because the report is already in txt_diagnose.
                string report = Forms.Field<TextBox>(new SendForm(), "txt_diagnose").Text;
                Assert.Contains("Phone serial:            SN-" + kind.Item1, report);
                Assert.Contains(kind.Item3, report);
                Assert.Contains("Sync crashed in " + kind.Item1, report);
                // Memory is shown in GB with two decimals.
                Assert.Matches(@"Physical memory:\s+\d+\.\d\dGB", report);
                Assert.Contains("Feedback.exe", report);
            }
        }

        [Fact]
        public void SendMailsTheReportToTheMailHostAndDisablesSend()
        {
            string receiverDll = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/MailReceiver/bin/Debug/MailReceiver.dll");
            // The mail receiver runs with redirected output so that its lines can be read here.
            ProcessStartInfo start = new ProcessStartInfo("dotnet", "\"" + receiverDll + "\" 2526") { UseShellExecute = false, RedirectStandardOutput = true };
            List<string> received = new List<string>();
            using (Process receiver = Process.Start(start))
            {
                receiver.OutputDataReceived += (sender, e) => { lock (received) received.Add(e.Data); };
                receiver.BeginOutputReadLine();
                try
                {
                    // The receiver's first line is taken as the sign that it is listening.
                    Assert.True(Forms.WaitFor(() => { lock (received) return received.Count > 0; }), "the receiver did not start");
                    SendForm form = new SendForm();
                    form.Show();
                    Forms.Field<TextBox>(form, "txtWrite").Text = "The contacts did not sync.";
                    Forms.Field<TextBox>(form, "txtEmail").Text = "user@mail.example";
                    Button send = Forms.Field<Button>(form, "btnSend");
                    send.PerformClick();
                    // The attachment name starts with Diagnose_Default_ because Dispose reset the
                    // kind to Default.
                    Assert.True(Forms.WaitFor(() => { lock (received) return received.Any(line => line != null && line.Contains("filename=Diagnose_Default_")); }));
                    Assert.False(send.Enabled);
                    Assert.Contains(Application.OpenForms.OfType<WaitForm>(), wait => wait.StatusText == Language.GetString("Label.Status.Success"));
                }
                finally
                {
                    // The kill runs in finally, so a failed assertion still stops the receiver.
                    receiver.Kill();
                }
            }
        }

        [Fact]
        public void SendAsksFirstAndOnNoShowsTheFieldThatIsMissing()
        {
            // Each case leaves one field empty and gives the tab expected after the answer No: 0
            // for the description and 1 for the email.
            foreach (var missing in new[] { Tuple.Create("", "user@mail.example", 0), Tuple.Create("A description.", "", 1) })
            {
                SendForm form = new SendForm();
                form.Show();
                Forms.Field<TextBox>(form, "txtWrite").Text = missing.Item1;
                Forms.Field<TextBox>(form, "txtEmail").Text = missing.Item2;
                string caption = null;
                // The timer starts before the click, because PerformClick blocks while the message
                // box is shown.
                Forms.Answer(dialog => { caption = dialog.Text; Forms.Click(dialog, "No"); });
                Forms.Field<Button>(form, "btnSend").PerformClick();
                Assert.Equal(Language.GetString("Message.Info"), caption);
                Assert.Equal(missing.Item3, Forms.Field<TabControl>(form, "tcqeBack").SelectedIndex);
                // Answering No sends nothing, so no WaitForm opens.
                Assert.Empty(Application.OpenForms.OfType<WaitForm>());
                form.Close();
            }
        }

        [Fact]
        public void SaveWritesTheDescriptionAndTheReportToTheChosenFile()
        {
            string file = Path.Combine(Path.GetTempPath(), "report_" + Guid.NewGuid().ToString("N") + ".txt");
            files.Add(file);
            SendForm form = new SendForm();
            form.Show();
            Forms.Field<TextBox>(form, "txtWrite").Text = "Saving a report.";
            // The save dialog's editable combo box takes the path, then Save is clicked.
            Forms.Answer(dialog => { dialog.Controls.OfType<ComboBox>().First(name => name.DropDownStyle == ComboBoxStyle.DropDown).Text = file; Forms.Click(dialog, "Save"); });
            Forms.Invoke(form, "btnSave_Click", form, EventArgs.Empty);
            string saved = File.ReadAllText(file);
            // The file starts with the heading, a line of 100 dashes and the description, and it
            // ends with the report.
            Assert.StartsWith(Language.GetString("Message.DiagnoseInfo.Session.UserWrite") + Environment.NewLine + new string('-', 100) + Environment.NewLine + "Saving a report.", saved);
            Assert.EndsWith(Forms.Field<TextBox>(form, "txt_diagnose").Text, saved);
        }

        [Fact]
        public void TheHelpLinkDoesNotBreakTheFormWhereNoHandlerOpensIt()
        {
            SendForm form = new SendForm();
            form.Show();
            // The handler is called with null event arguments.
            Forms.Invoke(form, "llbl_ask_LinkClicked", form, null);
            Assert.False(form.IsDisposed);
        }
    }
}
