using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace PriviZo.Functions.Calendar
{
    public partial class vCalendar
    {
        /// <summary>
        /// The node of the name whose parameters include those given (any, for none).
        /// </summary>
        private VNode Find(string nodeName, string[] parameters)
        {
            foreach (VNode node in alVCalendar)
            {
                if (!string.Equals(node.NodeName, nodeName, StringComparison.OrdinalIgnoreCase)) continue;
                if (parameters == null || parameters.All(p => (node.Parameters ?? new string[0]).Contains(p, StringComparer.OrdinalIgnoreCase))) return node;
            }
            return null;
        }

        /// <summary>The property's value, decoded as its parameters say; null where there is no such property.</summary>
        public string getValue(string nodeName, string[] parameters)
        {
            VNode node = Find(nodeName, parameters);
            return node == null ? null : EncodingManage.Decode(node.NodeValue, node.Parameters);
        }

        public string getValue(VNode vnodes, string[] parameters)
        {
            return getValue(vnodes.NodeName, parameters ?? vnodes.Parameters);
        }

        /// <summary>
        /// Sets the property's value (encoded as its parameters say); a property that isn't there
        /// is added before the event's end.
        /// </summary>
        public bool setValue(string nodeName, string[] parameters, string nodeValue)
        {
            if (string.IsNullOrEmpty(nodeName)) return false;
            VNode node = Find(nodeName, parameters);
            if (node == null)
            {
                node = new VNode(nodeName.ToUpperInvariant(), parameters);
                int end = alVCalendar.Cast<VNode>().ToList().FindLastIndex(n => n.NodeName == "END");
                alVCalendar.Insert(end < 0 ? alVCalendar.Count : end, node);
            }
            node.NodeValue = EncodingManage.Encode(nodeValue, node.Parameters);
            return true;
        }

        public bool setValue(VNode vnodes, string[] parameters, string nodeValue)
        {
            return setValue(vnodes.NodeName, parameters ?? vnodes.Parameters, nodeValue);
        }

        /// <summary>Whether the line starts a property, NAME then ";" or ":" (else it continues the last one).</summary>
        internal static bool IsNode(string line)
        {
            return Regex.IsMatch(line, "^[A-Za-z][A-Za-z0-9-]*[;:]");
        }
    }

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
            string pending = null;
            foreach (string raw in File.ReadAllLines(file, Encoding.UTF8))
            {
                string line = pending != null ? pending + raw : raw;
                pending = null;
                if (line.EndsWith("=") && line.IndexOf("QUOTED-PRINTABLE", StringComparison.OrdinalIgnoreCase) >= 0)
                {
                    pending = line.Substring(0, line.Length - 1);
                    continue;
                }
                if (current != null && last != null && (line.StartsWith(" ") || line.StartsWith("\t") || (line.Length > 0 && !vCalendar.IsNode(line))))
                {
                    last.NodeValue += line.StartsWith(" ") || line.StartsWith("\t") ? line.Substring(1) : line;
                    continue;
                }
                int colon = line.IndexOf(':');
                if (colon <= 0) continue;
                string[] head = line.Substring(0, colon).Split(';');
                VNode node = new VNode(head[0].ToUpperInvariant(), head.Skip(1).ToArray(), line.Substring(colon + 1));
                if (node.NodeName == "BEGIN" && node.NodeValue.Equals("VEVENT", StringComparison.OrdinalIgnoreCase)) current = new vCalendar();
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

    public partial class EncodingManage
    {
        private static bool QuotedPrintable(string[] parameters)
        {
            return parameters != null && parameters.Any(p => p.Equals("ENCODING=QUOTED-PRINTABLE", StringComparison.OrdinalIgnoreCase) ||
                p.Equals("QUOTED-PRINTABLE", StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>The character set that the parameters name (CHARSET=…), UTF-8 where none.</summary>
        private static Encoding Charset(string[] parameters)
        {
            string name = parameters?.FirstOrDefault(p => p.StartsWith("CHARSET=", StringComparison.OrdinalIgnoreCase));
            try { return name == null ? Encoding.UTF8 : Encoding.GetEncoding(name.Substring(8)); }
            catch (ArgumentException) { return Encoding.UTF8; }
        }

        /// <summary>The value as text: quoted-printable (=XX bytes in the charset) decoded where the parameters say so.</summary>
        public static string Decode(string value, string[] parameters)
        {
            if (value == null || !QuotedPrintable(parameters)) return value;
            List<byte> bytes = new List<byte>();
            for (int i = 0; i < value.Length; i++)
            {
                if (value[i] == '=' && i + 2 < value.Length && Uri.IsHexDigit(value[i + 1]) && Uri.IsHexDigit(value[i + 2]))
                {
                    bytes.Add(Convert.ToByte(value.Substring(i + 1, 2), 16));
                    i += 2;
                }
                else bytes.AddRange(Charset(parameters).GetBytes(value[i].ToString()));
            }
            return Charset(parameters).GetString(bytes.ToArray());
        }

        /// <summary>The text as the value is written: quoted-printable where the parameters say so.</summary>
        public static string Encode(string text, string[] parameters)
        {
            if (text == null || !QuotedPrintable(parameters)) return text;
            StringBuilder value = new StringBuilder();
            foreach (byte b in Charset(parameters).GetBytes(text))
                value.Append(b > 32 && b < 127 && b != '=' ? ((char)b).ToString() : "=" + b.ToString("X2"));
            return value.ToString();
        }
    }
}
