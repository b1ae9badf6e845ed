/*
 * Checks three separate parts. The vCalendar reader and writer must round-trip a temporary file.
 * Month view parts must release their fonts when disposed. The contact row control must raise its
 * button and text events. Private fields and handlers are reached by reflection through the Forms
 * helper.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using PriviZo.Functions.AddressBook;
using PriviZo.Functions.Calendar;
using Xunit;

namespace CSharpTests
{
    public class CalendarPartsTests
    {
        /// <summary>
        /// Two vCalendar 1.0 events with CRLF endings. The first has a quoted-printable DESCRIPTION
        /// with a soft break (a trailing "=") and an empty LOCATION. The second has a LOCATION
        /// folded onto a line that starts with two spaces.
        /// </summary>
        private const string TwoEvents = "BEGIN:VCALENDAR\r\nVERSION:1.0\r\n" +
            "BEGIN:VEVENT\r\nSUMMARY:Stand-up\r\nDTSTART:20260302T090000\r\nDESCRIPTION;ENCODING=QUOTED-PRINTABLE;CHARSET=UTF-8:=E6=97=A9=E4=BC=9A=\r\n today\r\nLOCATION:\r\nEND:VEVENT\r\n" +
            "BEGIN:VEVENT\r\nSUMMARY:Review\r\nDTSTART:20260305T140000\r\nLOCATION:Bring the\r\n  x-rays\r\nEND:VEVENT\r\nEND:VCALENDAR\r\n";

        [Fact]
        public void VCalendarReadsEventsAndWritesChangesThatReadBack()
        {
            string file = Path.GetTempFileName();
            File.WriteAllText(file, TwoEvents);
            List<vCalendar> events = VFileReader.Read(file);
            Assert.Equal(new[] { "Stand-up", "Review" }, events.ConvertAll(e => e.getValue("SUMMARY")));
            // The soft break and the folded line are joined, and the UTF-8 bytes are decoded into
            // the asserted text.
            Assert.Equal("早会 today", events[0].getValue(new VNode("DESCRIPTION")));
            // An empty property reads as "", while a missing property reads as null, as the next
            // line shows.
            Assert.Equal("", events[0].getValue("LOCATION"));
            Assert.Null(events[1].getValue("RRULE"));
            // Unfolding drops one leading space of "  x-rays", which leaves exactly one space
            // after "Bring the".
            Assert.Equal("Bring the x-rays", events[1].getValue("LOCATION"));
            Assert.True(events[1].setValue("SUMMARY", "Review moved"));
            // The node carries the encoding parameters. The value contains "=", which must survive
            // quoted-printable writing and reading.
            Assert.True(events[1].setValue(new VNode("DESCRIPTION", new[] { "ENCODING=QUOTED-PRINTABLE", "CHARSET=UTF-8" }), "评审 = 2"));
            VFileReader.Write(file, events);
            List<vCalendar> again = VFileReader.Read(file);
            File.Delete(file);
            Assert.Equal("Review moved", again[1].getValue("SUMMARY"));
            Assert.Equal("评审 = 2", again[1].getValue("DESCRIPTION"));
            // The event that was not changed survives the rewrite as it was.
            Assert.Equal("早会 today", again[0].getValue("DESCRIPTION"));
        }

        [Fact]
        public void MonthPartsDisposeBeforeTheirRegionIsBuiltAndLetTheirFontsGo()
        {
            using (ndMonthEvent calendar = new ndMonthEvent())
            {
                // Each part is disposed right after construction, before it has drawn anything.
                foreach (IDisposable part in new IDisposable[] { new eWeekNumber(calendar), new eHeader(calendar), new eWeek(calendar) })
                {
                    Font font = Forms.Field<Font>(part, "m_font");
                    part.Dispose();
                    // A disposed Font throws ArgumentException from GetHeight, which shows that
                    // Dispose released m_font.
                    Assert.Throws<ArgumentException>(() => font.GetHeight());
                }
            }
        }

        [Fact]
        public void ContactItemRaisesItsButtonsAndEditsAndKeepsWhatWasSet()
        {
            ContactItem item = new ContactItem { Value = "555 0100", BtnLabelKey = "_$!<Mobile>!$_" };
            List<string> events = new List<string>();
            item.BtnDeleteClick += (s, e) => events.Add("BtnDeleteClick");
            item.BtnLabelClick += (s, e) => events.Add("BtnLabelClick");
            item.BtnExClick += (s, e) => events.Add("BtnExClick");
            item.TextChanged += (s, e) => events.Add("TextChanged " + item.Text);
            foreach (string button in new[] { "ndBtnDelete", "ndBtnLabel", "ndBtnEx" })
                Forms.Invoke(item.Controls.Find(button, true)[0], "OnClick", EventArgs.Empty);
            // Typing into the inner text box raises the item's TextChanged, and item.Text already
            // holds the new value when it does.
            item.Controls.Find("txtValue", true)[0].Text = "555 0199";
            Assert.Equal(new[] { "BtnDeleteClick", "BtnLabelClick", "BtnExClick", "TextChanged 555 0199" }, events);
            // Value keeps what was set, not what was typed.
            Assert.Equal("555 0100", item.Value);
            Assert.Equal("_$!<Mobile>!$_", item.BtnLabelKey);
            Assert.Equal(3, item.TypeId);
            item.Dispose();
        }
    }
}
