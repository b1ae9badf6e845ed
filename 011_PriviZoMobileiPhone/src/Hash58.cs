/*
 * Declares a static class holding four private byte arrays, with no methods or initializers.
 */
namespace PriviZo.Mobile.iPhone
{
	internal static class Hash58
	{
		private static byte[] _fixed;

		private static byte[] invTable;

		private static byte[] table1;

		private static byte[] table2;
	}
}
