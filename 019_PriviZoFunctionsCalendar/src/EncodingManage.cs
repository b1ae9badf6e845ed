using System.Windows.Forms;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Decodes and encodes a vCalendar value as its parameters say (quoted-printable, charset);
    /// its members stand in vCalendar.2.cs.
    /// </summary>
    public partial class EncodingManage
    {
    }
}
