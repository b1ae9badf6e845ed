/*
 * An empty public class; it declares no members.
 */
using System.Security.Cryptography;

namespace PriviZo.Functions.RssNews.RssUtility
{
    public class SecurityHelper
    {
        
    }
}
