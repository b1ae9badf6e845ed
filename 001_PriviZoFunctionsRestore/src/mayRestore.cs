/*
 * Declares a public static class with no members; it cannot be instantiated.
 */
using System.Xml.Serialization;




using System.Windows.Forms;

namespace PriviZo.Functions.Restore
{
	public static class mayRestore
	{
	}
}
