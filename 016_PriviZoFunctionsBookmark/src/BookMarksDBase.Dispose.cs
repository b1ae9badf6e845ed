/*
 * Releases the bookmarks database connection, then clears its field so a repeated Dispose does
 * nothing.
 */
using System;
using System.Data.SQLite;

namespace PriviZo.Functions.Bookmark
{
    public partial class BookMarksDBase
    {
        public void Dispose()
        {
            m_connDatabase?.Dispose();
            m_connDatabase = null;
        }
    }
}
