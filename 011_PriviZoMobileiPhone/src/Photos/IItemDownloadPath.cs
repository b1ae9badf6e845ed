/*
 * A contract for an item that reports two paths as strings: its path on the iPhone and its local
 * path.
 */
namespace PriviZo.Mobile.iPhone.Photos
{
	public interface IItemDownloadPath
	{
		string GetiPhonePath();

		string GetLocalPath();
	}
}
