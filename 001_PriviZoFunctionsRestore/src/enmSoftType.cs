/*
 * Enumerates four kinds, numbered implicitly 0 to 3 in declared order.
 */
using System.Xml.Serialization;






using System.Security.Permissions;

namespace PriviZo.Functions.Restore
{
	internal enum enmSoftType
	{
		Pxl,
		Installer,
		ndInstaller,
		ipa
	}
}
