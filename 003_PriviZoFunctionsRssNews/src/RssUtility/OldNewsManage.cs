/*
 * Declares an empty public class with no fields or methods.
 */
using PriviZo.Utility;
using System.Windows.Forms;
using System.Data.SQLite;

namespace PriviZo.Functions.RssNews.RssUtility
{
    public class OldNewsManage
    {
        
    }
    
}
