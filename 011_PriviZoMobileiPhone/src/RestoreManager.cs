/*
 * Declares a public static class that currently has no members.
 */
namespace PriviZo.Mobile.iPhone
{
	public static class RestoreManager
	{
	}
}
