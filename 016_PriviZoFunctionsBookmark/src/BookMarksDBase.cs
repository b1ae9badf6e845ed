using System;
using System.Data.SQLite;
using System.Collections;
using System.Windows.Forms;
using PriviZo.Tools;

namespace PriviZo.Functions.Bookmark
{
    public partial class BookMarksDBase : IDisposable
    {
        /// <summary>
        /// Held open by the class for its lifetime; nothing here opens it, so it stays null after
        /// construction, and Dispose closes it.
        /// </summary>
        SQLiteConnection m_connDatabase;
        private string BookmarkDBPath;
        public ArrayList bookMarkAl=new ArrayList();
        
        /// <summary>
        /// The logger is registered before the path is read, so any database work done later is
        /// logged from the first call.
        /// </summary>
        public BookMarksDBase()
        {
			System.Data.SQLite.GdkDBLogger.RegisterLogger ();
            this.BookmarkDBPath=ndUtility.getBookmarksFilename();
        }
    }

}
