/*
 * Holds fields only: a static instance slot, a Windows Forms timer, a path string and two lock
 * objects.
 */
using System.Threading;
using System.Windows.Forms;
using System.Xml.Serialization;



using System.Security.Permissions;




namespace PriviZo.Functions.Restore
{
	internal partial class BackupManager
	{
		private static BackupManager backupManager;

		public System.Windows.Forms.Timer DealTimer;

		private object backupLock;

		public string LastBackupPath;

		private static readonly object lockManage = new object();
	}
}
