/*
 * Parses a vCalendar file into events and writes events back out. Read walks the lines once and
 * keeps three pieces of state: the open event, its last node and any unfinished quoted-printable
 * line. Folded lines are rejoined before each line is split into name, parameters and value, and
 * only lines from BEGIN:VEVENT through END:VEVENT are kept. Write puts each event's nodes,
 * unchanged, inside a VCALENDAR 1.0 wrapper with CRLF line ends.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Reads and writes vCalendar files.
    /// </summary>
    public partial class VFileReader
    {
        /// <summary>
        /// The events of a vCalendar file, one vCalendar each (BEGIN:VEVENT to END:VEVENT): lines
        /// folded over (a leading blank, or a quoted-printable "=" at the end) are joined, and each
        /// line is a node "NAME;PARAMETER;…:value".
        /// </summary>
        public static List<vCalendar> Read(string file)
        {
            List<vCalendar> events = new List<vCalendar>();
            vCalendar current = null;
            VNode last = null;
            // Holds a quoted-printable line that ended in a soft break "=", without that "=",
            // until the next raw line is appended to it.
            string pending = null;
            foreach (string raw in File.ReadAllLines(file, Encoding.UTF8))
            {
                string line = pending != null ? pending + raw : raw;
                pending = null;
                // The joined line still carries its QUOTED-PRINTABLE parameter, so a value spread
                // over several lines keeps joining: "NOTE;ENCODING=QUOTED-PRINTABLE:ab=" followed
                // by "cd" gives "NOTE;ENCODING=QUOTED-PRINTABLE:abcd".
                if (line.EndsWith("=") && line.IndexOf("QUOTED-PRINTABLE", StringComparison.OrdinalIgnoreCase) >= 0)
                {
                    pending = line.Substring(0, line.Length - 1);
                    continue;
                }
                // Folded lines join the last node only inside an event, and one leading space or
                // tab is dropped.
                if (current != null && last != null && (line.StartsWith(" ") || line.StartsWith("\t") || (line.Length > 0 && !vCalendar.IsNode(line))))
                {
                    last.NodeValue += line.StartsWith(" ") || line.StartsWith("\t") ? line.Substring(1) : line;
                    continue;
                }
                int colon = line.IndexOf(':');
                // Skips blank lines and lines with no name before the first colon.
                if (colon <= 0) continue;
                string[] head = line.Substring(0, colon).Split(';');
                // Only the name is upper-cased, so parameters and value keep their case, and
                // splitting at the first colon leaves any later colons in the value.
                VNode node = new VNode(head[0].ToUpperInvariant(), head.Skip(1).ToArray(), line.Substring(colon + 1));
                if (node.NodeName == "BEGIN" && node.NodeValue.Equals("VEVENT", StringComparison.OrdinalIgnoreCase)) current = new vCalendar();
                // Lines outside an event, such as the VCALENDAR header, are dropped, and an event
                // without END:VEVENT is never added to the result.
                if (current == null) continue;
                current.alVCalendar.Add(node);
                last = node;
                if (node.NodeName == "END" && node.NodeValue.Equals("VEVENT", StringComparison.OrdinalIgnoreCase))
                {
                    events.Add(current);
                    current = null;
                    last = null;
                }
            }
            return events;
        }

        /// <summary>Writes the events as one vCalendar file.</summary>
        public static void Write(string file, IEnumerable<vCalendar> events)
        {
            StringBuilder text = new StringBuilder("BEGIN:VCALENDAR\r\nVERSION:1.0\r\n");
            foreach (vCalendar e in events)
                foreach (VNode node in e.alVCalendar)
                    text.Append(node.NodeName + string.Concat((node.Parameters ?? new string[0]).Select(p => ";" + p)) + ":" + node.NodeValue + "\r\n");
            text.Append("END:VCALENDAR\r\n");
            File.WriteAllText(file, text.ToString(), new UTF8Encoding(false));
        }
    }
}
