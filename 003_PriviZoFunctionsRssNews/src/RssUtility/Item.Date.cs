using System;
using System.Globalization;
using System.Text.RegularExpressions;

namespace PriviZo.Functions.RssNews.RssUtility
{
    public partial class Item
    {
        /// <summary>
        /// The item's date from its pubDate text (RFC 822 as feeds write it, or any date .NET
        /// reads), as "yyyy-MM-dd HH:mm:ss" local time; text that is no date stays as it is.
        /// </summary>
        private static string C_Date(string pubDate)
        {
            if (string.IsNullOrEmpty(pubDate)) return pubDate;
            string text = Regex.Replace(pubDate.Trim().Replace(" GMT", " +0000").Replace(" UT", " +0000"), @"([+-]\d\d)(\d\d)$", "$1:$2");
            string[] formats = { "ddd, d MMM yyyy HH:mm:ss zzz", "d MMM yyyy HH:mm:ss zzz", "ddd, d MMM yyyy HH:mm zzz" };
            DateTimeOffset date;
            if (DateTimeOffset.TryParseExact(text, formats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out date)
                || DateTimeOffset.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.AssumeLocal, out date))
                return date.LocalDateTime.ToString("yyyy-MM-dd HH:mm:ss");
            return pubDate;
        }
    }
}
