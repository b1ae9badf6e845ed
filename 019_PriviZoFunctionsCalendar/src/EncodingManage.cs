using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Decodes and encodes a vCalendar value as its parameters say (quoted-printable, charset).
    /// </summary>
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
            Encoding charset = Charset(parameters);
            List<byte> bytes = new List<byte>();
            for (int i = 0; i < value.Length; i++)
            {
                if (value[i] == '=' && i + 2 < value.Length && Uri.IsHexDigit(value[i + 1]) && Uri.IsHexDigit(value[i + 2]))
                {
                    bytes.Add(Convert.ToByte(value.Substring(i + 1, 2), 16));
                    i += 2;
                }
                else bytes.AddRange(charset.GetBytes(value[i].ToString()));
            }
            return charset.GetString(bytes.ToArray());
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
