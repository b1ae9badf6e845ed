using System.Windows.Forms;

namespace PriviZo.Functions.Calendar
{
    /// <summary>
    /// Declares no members, so instances carry no state.
    /// </summary>
    public static partial class EncodingManage
    {
    }
}
