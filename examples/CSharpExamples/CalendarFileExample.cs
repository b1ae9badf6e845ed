/*
 * Two runnable demos: a round trip through VFileReader that edits an event's SUMMARY, and a form
 * hosting one ContactItem whose events are logged to the console.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using PriviZo.Functions.AddressBook;
using PriviZo.Functions.Calendar;

namespace CSharpExamples
{
    static class CalendarFileExample
    {
        /// <summary>Prints the events of a vCalendar file, renames the first and writes the file back.</summary>
        public static int Run(string file)
        {
            List<vCalendar> events = VFileReader.Read(file);
            foreach (vCalendar e in events)
                Console.WriteLine("{0}: {1}", e.getValue("DTSTART"), e.getValue("SUMMARY"));
            // An empty file is neither edited nor rewritten.
            if (events.Count > 0)
            {
                // The new summary is the old one plus " (moved)", so each run appends it again.
                events[0].setValue("SUMMARY", events[0].getValue("SUMMARY") + " (moved)");
                VFileReader.Write(file, events);
                // Reads the file again, so the printed summary is what was written, not the object
                // in memory.
                Console.WriteLine("written: " + VFileReader.Read(file)[0].getValue("SUMMARY"));
            }
            return 0;
        }

        /// <summary>Shows a contact's field row and prints what its buttons and its editor raise.</summary>
        public static int ShowContactItem()
        {
            Form form = new Form { Text = "Contact", ClientSize = new Size(320, 40) };
            ContactItem item = new ContactItem { Location = new Point(8, 8), Value = "555 0100", BtnLabelKey = "_$!<Mobile>!$_" };
            item.BtnDeleteClick += (s, e) => Console.WriteLine("BtnDeleteClick");
            item.BtnLabelClick += (s, e) => Console.WriteLine("BtnLabelClick " + item.BtnLabelKey);
            item.BtnExClick += (s, e) => Console.WriteLine("BtnExClick");
            item.TextChanged += (s, e) => Console.WriteLine("TextChanged " + item.Text);
            form.Controls.Add(item);
            // Blocks until the form closes; 0 is returned only then.
            Application.Run(form);
            return 0;
        }
    }
}
