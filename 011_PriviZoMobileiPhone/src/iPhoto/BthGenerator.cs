#region Using Statements in BthGenerator

using System.Drawing.Drawing2D;
#endregion

namespace PriviZo.Mobile.iPhone.iPhoto
{
    /// <summary>
    /// bth 解密算法
    /// </summary>
    public class BthGenerator
    {
    }
}
