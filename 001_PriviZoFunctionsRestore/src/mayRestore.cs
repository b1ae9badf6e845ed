using System.Xml.Serialization;




using System.Windows.Forms;

namespace PriviZo.Functions.Restore
{
	public static class mayRestore
	{
		/// <summary>
		/// Startup runs the first time any member of this class is used.
		/// </summary>
		static mayRestore()
		{
			PriviZo.Startup();
		}
	}
}
