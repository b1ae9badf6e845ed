/*
 * Wraps the address book database behind one SQLite connection, addressBookConn, and its public
 * methods are thin wrappers. Each one either passes addressBookConn to an overload that takes a
 * connection, or fills in a fixed argument such as false, true, -1 or null. Contact photos are
 * reached through the ImageDB that Image returns. Reload refreshes contacts before images. The
 * class also holds sort and state flags, two data file paths, events for updates, imports,
 * exports, conflicts, transfers and patch installation, and a static instance with a lock object.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.IO;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// 联系人数据库操作
    /// </summary>
    public sealed partial class AddressBookDB : IDisposable
    {
        private const string pyVersion = "1.0.0";

        private string iphoneVersion;

        /// <summary>
        /// The query, person and group wrappers below forward this connection to their fuller
        /// overloads, so they all work against this one database.
        /// </summary>
        private SQLiteConnection addressBookConn;

        private ImageDB m_image;

        public event EventHandler AddressBookUpdated;

        public event EventHandler AddressBookImageUpdated;

        public event EventHandler<ImOrExportEventArgs> ImportContact;

        public event EventHandler<ImOrExportEventArgs> ExportContact;

        public event EventHandler<DataConflictEventArgs> DataConflict;

        public event EventHandler<DataTransferEventArgs> DataTransfer;

        public event EventHandler<ExecutingEventArgs> PatchInstalling;

        public event EventHandler PatchInstallCompleted;

        public ImageDB Image
        {
            get { return m_image;  }
        }

        /// <summary>
        /// Contacts are reloaded first, through the overload given false, and images after them, so
        /// the image refresh always follows the contact reload.
        /// </summary>
        public void Reload()
        {
            ReloadContact(false);

            ReloadImage();
        }

        /// <summary>
        /// Reloads contacts with true, where Reload passes false and also reloads images.
        /// </summary>
        public void ReloadContact()
        {
            ReloadContact(true);
        }
        /// <summary>
        /// Reads a database cell as T. Null and DBNull give the default, anything else goes through
        /// Convert.ChangeType, and a failed conversion also falls back to the default. Example:
        /// GetValue&lt;int&gt;("42", -1) returns 42, while GetValue&lt;int&gt;(DBNull.Value, -1)
        /// and GetValue&lt;int&gt;("abc", -1) both return -1. defaultValue must be a boxed T (or
        /// null for a reference type), because unboxing it as another type throws.
        /// </summary>
        private T GetValue<T>(object DBData, object defaultValue)
        {
            try
            {
                if (DBData == null || DBData is DBNull)
                {
                    return (T)defaultValue;
                }
                else
                {
                    return (T)Convert.ChangeType(DBData, typeof(T));
                }
            }
            catch
            {
                return (T)defaultValue;
            }
        }

        /// <summary>
        /// 执行并返回ID
        /// </summary>
        /// <param name="sql">执行的SQL语句</param>
        /// <returns>第一行第一列的值，如不能转换为Int32则返回-1</returns>
        public int ExecuteAndGetId(string sql)
        {
            return ExecuteAndGetId(sql, this.addressBookConn); 
        }

        public List<int> ExecuteAndGetIdList(string sql)
        {
            return ExecuteAndGetIdList(sql, this.addressBookConn); 
        }

        public bool CheckHasData(string sql)
        {
            return CheckHasData(sql, this.addressBookConn); 
        }

        public DataTable ExecuteQuery(string sql)
        {
            return ExecuteQuery(sql, this.addressBookConn); 
        }

        public IDataReader ExecuteReader(string sql)
        {
            return ExecuteReader(sql, this.addressBookConn); 
        }

        private DBStates currentState;

        private bool isSortByFirst;

        public DBStates CurrentState
        {
            get { return currentState; }
        }

        public bool IsSortByFirst
        {
            get { return isSortByFirst; }
        }

        private readonly string mstrSortSetting = string.Empty;

        private readonly string mstrRingTempDB = string.Empty;


        /// <summary>
        /// Both paths are joined from FileSystem.PhoneDirectory when the object is built, so a
        /// later change to that directory does not move them.
        /// </summary>
        private string pyDatPath = Path.Combine(FileSystem.PhoneDirectory, CheckDBFile.PYDAT);

        private string pyCustomDatPath = Path.Combine(FileSystem.PhoneDirectory, CheckDBFile.PYCUSTOMDAT);

        /// <summary>
        /// 删除分组
        /// </summary>
        /// <param name="groupName">分组名称</param>
        /// <returns>true表示修改成功，否则失败</returns>
        public bool DeleteGroup(string groupName)
        {
            // Resolves the name with GetGroupID and deletes by that id, so the outcome for an
            // unknown or repeated name depends on what GetGroupID returns for it.
            return DeleteGroup(GetGroupID(groupName));          
        }

        /// <summary>
        /// 加载联系人记录数
        /// </summary>
        /// <returns></returns>
        public DataTable GetABPersons()
        {
            return GetPerson(-1);
        }
        #region Contact

        /// <summary>
        /// 创建联系人表
        /// </summary>
        /// <returns>true表示成功，否则失败</returns>
        public bool CreateDB()
        {
            return CreateDB(this.addressBookConn);  
        }

        /// <summary>
        /// 获取联系人信息
        /// </summary>
        /// <param name="withImage">是否需要获取图片</param>
        /// <returns>联系人信息集合</returns>
        public List<ContactPerson> GetPersonDTOList(List<int> idList, bool withImage, bool numfilter, SQLiteConnection conn)
        {
            // Uses the connection the caller passes rather than addressBookConn, and null for the
            // last argument of the five-argument overload.
            return GetPersonDTOList(idList, withImage, numfilter, conn, null); 
        }

        /// <summary>
        /// 添加联系人，并在headersIndex中开辟一块新的空间，位于最后
        /// </summary>
        /// <param name="person"></param>
        /// <returns></returns>
        public bool AddPerson(ContactPerson person)
        {
            // Like EditPerson and DeletePerson, this forwards to the overload with addressBookConn
            // and null as the last argument.
            return AddPerson(person, addressBookConn, null); 
        }

        /// <summary>
        /// 返回联系人名字用与显示
        /// </summary>
        public DataTable LoadContactNameList()
        {

            return LoadContactNameList(addressBookConn);
        }

        #endregion

        /// <summary>
        /// 修改联系人信息
        /// </summary>
        /// <param name="person">修改用的联系人对象</param>
        /// <returns>true表示修改成功，否则失败</returns>
        public bool EditPerson(ContactPerson person)
        {
            return EditPerson(person, addressBookConn, null); 
        }

        /// <summary>
        /// 删除指定ID的联系人信息
        /// </summary>
        /// <param name="person">删除用的联系人对象</param>
        /// <returns>true表示删除成功，否则失败</returns>
        public bool DeletePerson(ContactPerson person)
        {
            return DeletePerson(person, addressBookConn, null); 
        }


        public Dictionary<string, string> GetABPersonNameWithPhoneNum()
        {
           return GetABPersonNameWithPhoneNum(false); 
        }

        public string GetPersonName(string phoneNum)
        {
            return GetPersonName(phoneNum, false); 
        }

        public List<string> GetPhoneNumber(int id)
        {
            return GetPhoneNumber(id, false); 
        }

        #region 单例模式

        /// <summary>
        /// Static state shared by every AddressBookDB: instance starts null, and locker is a
        /// readonly object suitable for lock statements around it.
        /// </summary>
        private static AddressBookDB instance = null;
        private static readonly Object locker = new Object();

        #endregion
    }
}
