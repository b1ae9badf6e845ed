/*
 * Declares an empty public class in the RSS news namespace, with no members.
 */
using System.Xml.Serialization;
using PriviZo.Utility;
using System.Windows.Forms;

namespace PriviZo.Functions.RssNews
{
    public class ObjectSerializable
    {
     
    }
}
