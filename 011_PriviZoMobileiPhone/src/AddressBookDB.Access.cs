/*
 * Works on the phone's address book through a local SQLite copy. ReloadContact and ReloadImage
 * delete the local file, pull the phone's file through Transfer and open it, creating fresh tables
 * when Transfer returns false. The query helpers read persons, their multi-values (numbers and
 * other labelled properties) and their groups. AddPerson, EditPerson and DeletePerson write
 * through shared helpers such as WriteDetails. Outside a transaction they call Changed, which
 * sends the file back to the phone and raises the update events. Dispose closes the connections
 * and marks the store disabled.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.IO;
using System.Linq;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// The address book is worked on in a local copy of the phone's file, which is written back to
    /// the phone after every change.
    /// </summary>
    public sealed partial class AddressBookDB
    {
        /// <summary>
        /// Local copies sit in FileSystem.PhoneDirectory; ReloadContact deletes and refills this
        /// file on every call.
        /// </summary>
        private readonly string localAddressBook = Path.Combine(FileSystem.PhoneDirectory, "AddressBook.sqlitedb");
        private readonly string localImages = Path.Combine(FileSystem.PhoneDirectory, "AddressBookImages.sqlitedb");

        private static readonly string[] PersonColumns = { "First", "Last", "Middle", "FirstPhonetic", "MiddlePhonetic", "LastPhonetic",
            "Nickname", "Suffix", "Prefix", "Organization", "Department", "JobTitle", "Note", "Kind", "Birthday", "CreationDate",
            "ModificationDate", "CompositeNameFallback" };

        /// <summary>
        /// Takes the phone's address book into the local copy and opens it (an address book that
        /// the phone doesn't have is made new); notify tells of it through AddressBookUpdated.
        /// </summary>
        private void ReloadContact(bool notify)
        {
            // Synchronizing while the connection is swapped; set back to Enable once the new one
            // is open.
            currentState = DBStates.Synchronizing;
            addressBookConn?.Dispose();
            // Deleted first so a failed transfer does not reopen an old copy; File.Delete does
            // nothing when the file is absent.
            File.Delete(localAddressBook);
            // A false transfer counts as a new address book, and CreateDB then gives the
            // just-opened file empty tables.
            bool fresh = !Transfer(CheckDBFile.AddressBook, localAddressBook, true);
            addressBookConn = Open(localAddressBook);
            if (fresh) CreateDB(addressBookConn);
            currentState = DBStates.Enable;
            // With notify false, as in the refresh reads below, no event is raised.
            if (notify) AddressBookUpdated?.Invoke(this, EventArgs.Empty);
        }

        private void ReloadImage()
        {
            // The ImageDB is made on first use and kept; only its connection is replaced.
            if (m_image == null) m_image = new ImageDB();
            m_image.ImgConn?.Dispose();
            File.Delete(localImages);
            bool fresh = !Transfer(CheckDBFile.AddressBookImages, localImages, true);
            m_image.ImgConn = Open(localImages);
            // When the phone's version is unknown, the new image database is built for "4.0".
            if (fresh) m_image.CreateImageDB(iphoneVersion ?? "4.0");
        }

        private static SQLiteConnection Open(string file)
        {
            SQLiteConnection conn = new SQLiteConnection("Data Source=" + file);
            conn.Open();
            return conn;
        }

        /// <summary>
        /// fromPhone true fills localFile from the phone's file, false writes localFile to the
        /// phone.
        /// </summary>
        private bool Transfer(string phonePath, string localFile, bool fromPhone)
        {
            return PhoneDatabase.Transfer(this, phonePath, localFile, fromPhone, DataTransfer);
        }

        /// <summary>Writes the changed address book back to the phone, and tells of the change.</summary>
        private bool Changed(bool imagesToo)
        {
            Transfer(CheckDBFile.AddressBook, localAddressBook, false);
            AddressBookUpdated?.Invoke(this, EventArgs.Empty);
            // The images are sent only when asked and an ImageDB exists; the result of each
            // Transfer is not checked, and true is returned.
            if (imagesToo && m_image != null)
            {
                Transfer(CheckDBFile.AddressBookImages, localImages, false);
                AddressBookImageUpdated?.Invoke(this, EventArgs.Empty);
            }
            return true;
        }

        private static SQLiteCommand Command(SQLiteConnection conn, string sql, params object[] values)
        {
            return PhoneDatabase.Command(conn, sql, values);
        }

        /// <summary>
        /// Returns -1 where the scalar cannot become an int: text like "abc" gives FormatException,
        /// DBNull gives InvalidCastException, a value over int.MaxValue gives OverflowException. A
        /// null scalar gives 0.
        /// </summary>
        private int ExecuteAndGetId(string sql, SQLiteConnection conn)
        {
            using (SQLiteCommand cmd = Command(conn, sql))
            {
                try { return Convert.ToInt32(cmd.ExecuteScalar()); }
                catch (Exception e) when (e is FormatException || e is InvalidCastException || e is OverflowException) { return -1; }
            }
        }

        /// <summary>
        /// Reads the first column of every row; a NULL there throws InvalidCastException.
        /// </summary>
        private List<int> ExecuteAndGetIdList(string sql, SQLiteConnection conn)
        {
            List<int> ids = new List<int>();
            using (IDataReader reader = ExecuteReader(sql, conn))
                while (reader.Read()) ids.Add(Convert.ToInt32(reader.GetValue(0)));
            return ids;
        }

        /// <summary>
        /// True when the query yields at least one row.
        /// </summary>
        private bool CheckHasData(string sql, SQLiteConnection conn)
        {
            using (IDataReader reader = ExecuteReader(sql, conn)) return reader.Read();
        }

        private DataTable ExecuteQuery(string sql, SQLiteConnection conn, params object[] values)
        {
            return PhoneDatabase.Query(conn, sql, values);
        }

        private IDataReader ExecuteReader(string sql, SQLiteConnection conn)
        {
            using (SQLiteCommand cmd = Command(conn, sql)) return cmd.ExecuteReader();
        }

        /// <summary>The phone's address book tables: persons, their numbers and other multi-values with their labels, and groups.</summary>
        private bool CreateDB(SQLiteConnection conn)
        {
            string sql = "CREATE TABLE IF NOT EXISTS ABPerson (ROWID INTEGER PRIMARY KEY AUTOINCREMENT, " + string.Join(", ",
                PersonColumns.Select(c => c + (c == "Kind" ? " INTEGER" : c.EndsWith("Date") || c == "Birthday" ? " REAL" : " TEXT"))) + ");" +
                "CREATE TABLE IF NOT EXISTS ABMultiValue (UID INTEGER PRIMARY KEY, record_id INTEGER, property INTEGER, identifier INTEGER, label INTEGER, value TEXT);" +
                "CREATE TABLE IF NOT EXISTS ABMultiValueLabel (value TEXT UNIQUE);" +
                "CREATE TABLE IF NOT EXISTS ABGroup (ROWID INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT);" +
                "CREATE TABLE IF NOT EXISTS ABGroupMembers (UID INTEGER PRIMARY KEY, group_id INTEGER, member_type INTEGER, member_id INTEGER, UNIQUE(group_id, member_type, member_id));";
            using (SQLiteCommand cmd = Command(conn, sql)) cmd.ExecuteNonQuery();
            return true;
        }

        private int GetGroupID(string groupName)
        {
            // No matching group makes ExecuteScalar return null, which ?? turns into -1; callers
            // test for a negative value.
            using (SQLiteCommand cmd = Command(addressBookConn, "SELECT ROWID FROM ABGroup WHERE Name = @p0", groupName))
                return Convert.ToInt32(cmd.ExecuteScalar() ?? -1);
        }

        private bool DeleteGroup(int groupId)
        {
            // A negative id means no such group: nothing is deleted and nothing is sent.
            if (groupId < 0) return false;
            // Members are removed before the group, in one batch sharing @p0.
            using (SQLiteCommand cmd = Command(addressBookConn, "DELETE FROM ABGroupMembers WHERE group_id = @p0; DELETE FROM ABGroup WHERE ROWID = @p0", groupId))
                cmd.ExecuteNonQuery();
            // With false, only the address book file is sent back, not the images.
            return Changed(false);
        }

        private DataTable GetPerson(int id)
        {
            // Any negative id returns every person in ROWID order; otherwise at most one row.
            return id < 0 ? ExecuteQuery("SELECT * FROM ABPerson ORDER BY ROWID", addressBookConn) : ExecuteQuery("SELECT * FROM ABPerson WHERE ROWID = @p0", addressBookConn, id);
        }

        private DataTable LoadContactNameList(SQLiteConnection conn)
        {
            // isSortByFirst picks only the ORDER BY. Name is always Last then First, trimmed, so
            // Last NULL and First "Ann" give "Ann".
            string order = isSortByFirst ? "First, Last" : "Last, First";
            return ExecuteQuery("SELECT ROWID AS ID, TRIM(IFNULL(Last, '') || ' ' || IFNULL(First, '')) AS Name, Organization FROM ABPerson ORDER BY " + order, conn);
        }

        /// <summary>
        /// The persons of the list (all where it is null), with their group, numbers and other
        /// properties, and where asked their thumbnails; numfilter keeps only those with a phone
        /// number. Each person read is told through progress, or else through ExportContact. A null
        /// connection is the address book's own.
        /// </summary>
        private List<ContactPerson> GetPersonDTOList(List<int> idList, bool withImage, bool numfilter, SQLiteConnection conn, Action<ImOrExportEventArgs> progress)
        {
            conn = conn ?? addressBookConn;
            // GroupName is the group with the lowest ROWID when the person is in several, and NULL
            // when in none.
            DataTable persons = ExecuteQuery("SELECT p.*, (SELECT g.Name FROM ABGroupMembers m JOIN ABGroup g ON g.ROWID = m.group_id" +
                " WHERE m.member_id = p.ROWID ORDER BY g.ROWID LIMIT 1) AS GroupName FROM ABPerson p ORDER BY p.ROWID", conn);
            // All multi-values are read once and split per person below with DataTable.Select.
            DataTable values = ExecuteQuery("SELECT v.*, l.value AS LabelKey FROM ABMultiValue v LEFT JOIN ABMultiValueLabel l ON l.ROWID = v.label ORDER BY v.UID", conn);
            List<ContactPerson> list = new List<ContactPerson>();
            foreach (DataRow row in persons.Rows)
            {
                int id = Convert.ToInt32(row["ROWID"]);
                // A null idList keeps everyone; any id not in the list is skipped.
                if (idList != null && !idList.Contains(id)) continue;
                ContactPerson person = new ContactPerson
                {
                    ID = id, GroupName = GetValue<string>(row["GroupName"], string.Empty),
                    FirstName = GetValue<string>(row["First"], string.Empty), LastName = GetValue<string>(row["Last"], string.Empty), MiddleName = GetValue<string>(row["Middle"], string.Empty),
                    FirstPhonetic = GetValue<string>(row["FirstPhonetic"], string.Empty), MiddlePhonetic = GetValue<string>(row["MiddlePhonetic"], string.Empty),
                    LastPhonetic = GetValue<string>(row["LastPhonetic"], string.Empty),
                    NickName = GetValue<string>(row["Nickname"], string.Empty), Suffix = GetValue<string>(row["Suffix"], string.Empty), Prefix = GetValue<string>(row["Prefix"], string.Empty),
                    Organization = GetValue<string>(row["Organization"], string.Empty), Department = GetValue<string>(row["Department"], string.Empty),
                    JobTitle = GetValue<string>(row["JobTitle"], string.Empty),
                    Note = GetValue<string>(row["Note"], string.Empty), Kind = GetValue<int>(row["Kind"], 0), CompositeNameFallback = GetValue<string>(row["CompositeNameFallback"], string.Empty),
                    Birthday = ToDate(row["Birthday"]), CreationTime = ToDate(row["CreationDate"]), LastModificationTime = ToDate(row["ModificationDate"])
                };
                foreach (DataRow value in values.Select("record_id = " + id))
                {
                    person.PropertyList.Add(new PropertyDTO
                    {
                        UID = Convert.ToInt32(value["UID"]), Property = (PropertyTypes)GetValue<long>(value["property"], -1L), Label = GetValue<int>(value["label"], 0),
                        LabelKey = GetValue<string>(value["LabelKey"], string.Empty), Value = GetValue<string>(value["value"], string.Empty), Identifier = GetValue<int>(value["identifier"], 0)
                    });
                }
                // Applied after the properties are read, so a person without a phone number is
                // dropped before being counted or reported.
                if (numfilter && !person.PropertyList.Any(p => p.Property == PropertyTypes.PhoneNumber)) continue;
                if (withImage && m_image != null) person.Photo_Thumbnail = m_image.GetPhoto(id, PhotoFormats.THUMBNAIL);
                list.Add(person);
                // Counts list.Count against every ABPerson row, not against idList. If 3 of 10
                // persons are kept, the last report reads 3 of 10.
                ImOrExportEventArgs e = new ImOrExportEventArgs(list.Count, persons.Rows.Count, person.LastName + person.FirstName, false);
                if (progress != null) progress(e); else ExportContact?.Invoke(this, e);
            }
            return list;
        }

        /// <summary>
        /// Dates are stored as seconds after PhoneDatabase.Epoch, so 86400 becomes the day after
        /// it. NULL gives null.
        /// </summary>
        private static DateTime? ToDate(object value)
        {
            return value == null || value is DBNull ? (DateTime?)null : PhoneDatabase.Epoch.AddSeconds(Convert.ToDouble(value));
        }

        private static object FromDate(DateTime? value)
        {
            // Inverse of ToDate; null stays null.
            return value.HasValue ? (object)(value.Value - PhoneDatabase.Epoch).TotalSeconds : null;
        }

        private object[] PersonValues(ContactPerson p)
        {
            // CreationTime falls back to now when unset, and ModificationDate is always now.
            return new object[] { p.FirstName, p.LastName, p.MiddleName, p.FirstPhonetic, p.MiddlePhonetic, p.LastPhonetic, p.NickName, p.Suffix,
                p.Prefix, p.Organization, p.Department, p.JobTitle, p.Note, p.Kind, FromDate(p.Birthday), FromDate(p.CreationTime ?? DateTime.Now),
                FromDate(DateTime.Now), p.CompositeNameFallback };
        }

        /// <summary>Adds the person with its properties, group and photo; its ID is set to the new row's.</summary>
        private bool AddPerson(ContactPerson person, SQLiteConnection conn, SQLiteTransaction tran)
        {
            // Parameters are @p0..@p17 in PersonColumns order. last_insert_rowid in the same batch
            // returns the new ROWID.
            string sql = "INSERT INTO ABPerson (" + string.Join(", ", PersonColumns) + ") VALUES (" + string.Join(", ", PersonColumns.Select((c, i) => "@p" + i)) + "); SELECT last_insert_rowid()";
            using (SQLiteCommand cmd = Command(conn, sql, PersonValues(person))) person.ID = Convert.ToInt32(cmd.ExecuteScalar());
            WriteDetails(person, conn);
            // With a transaction, Changed is skipped and the result is true. Without one, the file
            // is sent back, and the images too only when the person has a photo.
            return tran != null || Changed(person.Photo != null);
        }

        private bool EditPerson(ContactPerson person, SQLiteConnection conn, SQLiteTransaction tran)
        {
            // CreationDate is dropped from both lists so an edit keeps the stored creation time.
            // That leaves 17 columns at @p0..@p16, so the ID appended last is @p17.
            object[] values = PersonValues(person).Where((v, i) => PersonColumns[i] != "CreationDate").Concat(new object[] { person.ID }).ToArray();
            string[] columns = PersonColumns.Where(c => c != "CreationDate").ToArray();
            string sql = "UPDATE ABPerson SET " + string.Join(", ", columns.Select((c, i) => c + " = @p" + i)) + " WHERE ROWID = @p" + columns.Length;
            using (SQLiteCommand cmd = Command(conn, sql, values))
                if (cmd.ExecuteNonQuery() == 0) return false;
            // Old multi-values and group links are removed before WriteDetails writes the current
            // ones, so PropertyList becomes the whole new set.
            using (SQLiteCommand cmd = Command(conn, "DELETE FROM ABMultiValue WHERE record_id = @p0; DELETE FROM ABGroupMembers WHERE member_id = @p0", person.ID)) cmd.ExecuteNonQuery();
            WriteDetails(person, conn);
            return tran != null || Changed(person.Photo != null);
        }

        private bool DeletePerson(ContactPerson person, SQLiteConnection conn, SQLiteTransaction tran)
        {
            using (SQLiteCommand cmd = Command(conn, "DELETE FROM ABMultiValue WHERE record_id = @p0; " +
                "DELETE FROM ABGroupMembers WHERE member_id = @p0; DELETE FROM ABPerson WHERE ROWID = @p0", person.ID))
                if (cmd.ExecuteNonQuery() == 0) return false;
            // Whatever DeletePhoto returns decides whether the images are sent back.
            bool hadPhoto = m_image != null && m_image.DeletePhoto(person.ID);
            return tran != null || Changed(hadPhoto);
        }

        /// <summary>The person's properties (their labels kept once in ABMultiValueLabel), group and photo.</summary>
        private void WriteDetails(ContactPerson person, SQLiteConnection conn)
        {
            foreach (PropertyDTO property in person.PropertyList)
            {
                int label = 0;
                if (!string.IsNullOrEmpty(property.LabelKey))
                {
                    // INSERT OR IGNORE against the UNIQUE value keeps each label once, and the
                    // SELECT gives its ROWID whether it is new or old. Label 0 means no label.
                    using (SQLiteCommand cmd = Command(conn, "INSERT OR IGNORE INTO ABMultiValueLabel (value) VALUES (@p0); SELECT ROWID FROM ABMultiValueLabel WHERE value = @p0", property.LabelKey))
                        label = Convert.ToInt32(cmd.ExecuteScalar());
                }
                // property.UID is overwritten with the new row's UID.
                using (SQLiteCommand cmd = Command(conn, "INSERT INTO ABMultiValue (record_id, property, identifier, label, value) " +
                    "VALUES (@p0, @p1, @p2, @p3, @p4); SELECT last_insert_rowid()", person.ID, (int)property.Property, property.Identifier, label,
                    property.Value?.ToString()))
                    property.UID = Convert.ToInt32(cmd.ExecuteScalar());
            }
            if (!string.IsNullOrEmpty(person.GroupName))
            {
                int group = GetGroupID(person.GroupName);
                // A group name not yet present is created here.
                if (group < 0)
                    using (SQLiteCommand cmd = Command(conn, "INSERT INTO ABGroup (Name) VALUES (@p0); SELECT last_insert_rowid()", person.GroupName)) group = Convert.ToInt32(cmd.ExecuteScalar());
                // The UNIQUE(group_id, member_type, member_id) with OR IGNORE turns a repeated
                // membership into a no-op; member_type is always 0.
                using (SQLiteCommand cmd = Command(conn, "INSERT OR IGNORE INTO ABGroupMembers (group_id, member_type, member_id) VALUES (@p0, 0, @p1)", group, person.ID)) cmd.ExecuteNonQuery();
            }
            if (person.Photo != null && m_image != null) m_image.UpdatePhoto(person.ID, person.Photo);
        }

        private static string Digits(string number)
        {
            // Keeps digits only: "(01) 234-5" becomes "012345", and null becomes "".
            return new string((number ?? "").Where(char.IsDigit).ToArray());
        }

        /// <summary>Each phone number (digits only) with the name of its person; refresh reads the phone's address book again first.</summary>
        private Dictionary<string, string> GetABPersonNameWithPhoneNum(bool refresh)
        {
            if (refresh) ReloadContact(false);
            Dictionary<string, string> names = new Dictionary<string, string>();
            DataTable table = ExecuteQuery("SELECT v.value, TRIM(IFNULL(p.Last, '') || ' ' || IFNULL(p.First, '')) AS Name FROM ABMultiValue v JOIN " +
                "ABPerson p ON p.ROWID = v.record_id WHERE v.property = @p0", addressBookConn, (int)PropertyTypes.PhoneNumber);
            // Keyed by digits, so if two rows share the same digits, the row read later keeps its
            // name.
            foreach (DataRow row in table.Rows) names[Digits(row[0].ToString())] = row[1].ToString();
            return names;
        }

        /// <summary>The name of the person with the number (compared by its digits); "" where none has it.</summary>
        private string GetPersonName(string phoneNum, bool refresh)
        {
            string name;
            // The whole lookup is built again on every call, and with refresh the address book is
            // reloaded first.
            return GetABPersonNameWithPhoneNum(refresh).TryGetValue(Digits(phoneNum), out name) ? name : string.Empty;
        }

        private List<string> GetPhoneNumber(int id, bool refresh)
        {
            if (refresh) ReloadContact(false);
            // The person's phone numbers as stored text, in UID order.
            return ExecuteQuery("SELECT value FROM ABMultiValue WHERE record_id = @p0 AND property = @p1 ORDER BY UID", addressBookConn, id, (int)PropertyTypes.PhoneNumber)
                .Rows.Cast<DataRow>().Select(r => r[0].ToString()).ToList();
        }

        public void Dispose()
        {
            addressBookConn?.Dispose();
            // Nulled so that a second Dispose skips the connection; Disable then marks the store
            // unusable.
            addressBookConn = null;
            m_image?.Dispose();
            currentState = DBStates.Disable;
        }
    }
}
