/*
 * Holds a public ArrayList that is empty after construction; the parameterless constructor adds no
 * further setup.
 */
using System.Collections;
using System.Windows.Forms;
using PriviZo.Tools;

using System.Data.SQLite;


namespace PriviZo.Functions.Bookmark
{
    public class BookMarkManage
	{
        public ArrayList bookMarkAl=new ArrayList();

        public BookMarkManage()
        {
        }
        
		}
}
