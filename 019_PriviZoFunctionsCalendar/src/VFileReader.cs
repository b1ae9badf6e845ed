using System.Globalization;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Reads and writes vCalendar files; its members stand in vCalendar.2.cs.
    /// </summary>
    public partial class VFileReader
    {
    }
}
