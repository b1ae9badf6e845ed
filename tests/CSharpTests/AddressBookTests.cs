/*
 * Drives the address book against a throwaway phone folder that the PHONE_ROOT environment
 * variable points at. Each test opens the book through a helper that records its events. Changes
 * made in one open are checked by a later open, so the assertions cover what was stored in the
 * folder and not only what is in memory. Lookups by phone number, the raw SQL helpers and contact
 * photos in two image database layouts are covered too. The variable is process-wide, so these
 * tests depend on running one at a time.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Drawing;
using System.IO;
using System.Linq;
using PriviZo.Mobile.iPhone;
using Xunit;

namespace CSharpTests
{
    /// <summary>The address book and its photos, on a phone folder (PHONE_ROOT) that each test makes.</summary>
    public class AddressBookTests : IDisposable
    {
        /// <summary>
        /// xUnit makes a new instance for every test, so each test gets its own folder; the "N"
        /// format writes the GUID without hyphens.
        /// </summary>
        private readonly string phone = Path.Combine(Path.GetTempPath(), "abtest_" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Event names in the order they were raised. Every book a test opens adds to this list, so
        /// counts span several opens.
        /// </summary>
        private readonly List<string> events = new List<string>();

        public AddressBookTests()
        {
            Directory.CreateDirectory(phone);
            // The variable is set after the folder exists and before Open constructs any book.
            Environment.SetEnvironmentVariable("PHONE_ROOT", phone);
        }

        public void Dispose()
        {
            // The variable is cleared first, then the recursive delete removes the databases with
            // the folder.
            Environment.SetEnvironmentVariable("PHONE_ROOT", null);
            Directory.Delete(phone, true);
        }

        private AddressBookDB Open()
        {
            AddressBookDB book = new AddressBookDB();
            book.AddressBookUpdated += (s, e) => events.Add("AddressBookUpdated");
            book.AddressBookImageUpdated += (s, e) => events.Add("AddressBookImageUpdated");
            book.DataTransfer += (s, e) => events.Add("DataTransfer " + Path.GetFileName(e.File));
            // The handlers are attached before Reload, so events raised while loading are
            // recorded, such as the DataTransfer that the first test expects.
            book.Reload();
            return book;
        }

        private static ContactPerson Person(string first, string last, string number, string group = "")
        {
            // The empty group is also what a read-back contact reports when it belongs to no
            // group.
            ContactPerson person = new ContactPerson { FirstName = first, LastName = last, GroupName = group };
            // Each contact starts with one mobile number; tests that need more properties add them
            // to PropertyList.
            person.PropertyList.Add(new PropertyDTO { Property = PropertyTypes.PhoneNumber, LabelKey = SystemLabelTypes.Mobile, Value = number });
            return person;
        }

        [Fact]
        public void ReloadReadsThePhonesAddressBookWithNamesNumbersAndGroups()
        {
            // This open only writes. Disposing it before the next open makes the second open read
            // what was stored.
            using (AddressBookDB book = Open())
            {
                book.AddPerson(Person("Ada", "Lovelace", "+44 20 7946 0000", "Friends"));
                ContactPerson charles = Person("Charles", "Babbage", "020 7946 0001");
                charles.PropertyList.Add(new PropertyDTO { Property = PropertyTypes.Email, LabelKey = SystemLabelTypes.Work, Value = "cb@engine.example" });
                book.AddPerson(charles);
            }
            using (AddressBookDB book = Open())
            {
                Assert.Equal(2, book.GetABPersons().Rows.Count);
                // Names come back as last name then first name, sorted, so "Babbage Charles" comes
                // before "Lovelace Ada".
                Assert.Equal(new[] { "Babbage Charles", "Lovelace Ada" }, book.LoadContactNameList().Rows.Cast<System.Data.DataRow>().Select(r => r["Name"].ToString()));
                // Member 1 is put into a second group, Family, directly through SQL. people[0]
                // must still report Friends afterwards.
                book.ExecuteQuery("INSERT INTO ABGroup (Name) VALUES ('Family'); INSERT INTO ABGroupMembers (group_id, member_type, member_id) SELECT last_insert_rowid(), 0, 1");
                List<ContactPerson> people = book.GetPersonDTOList(null, false, false, null);
                Assert.Equal(2, people.Count);
                Assert.Equal("Friends", people[0].GroupName);
                // Properties come back in the order they were added, phone before email, and each
                // keeps its label and kind.
                Assert.Equal(new object[] { "020 7946 0001", "cb@engine.example" }, people[1].PropertyList.Select(p => p.Value));
                Assert.Equal(SystemLabelTypes.Work, people[1].PropertyList[1].LabelKey);
                Assert.Equal(PropertyTypes.Email, people[1].PropertyList[1].Property);
                // An ID list narrows the result to those contacts.
                Assert.Single(book.GetPersonDTOList(new List<int> { people[1].ID }, false, false, null));
            }
            Assert.Contains("DataTransfer AddressBook.sqlitedb", events);
        }

        [Fact]
        public void AddEditAndDeleteChangeThePhonesAddressBookAndDeleteGroupTakesAGroupAway()
        {
            using (AddressBookDB book = Open())
            {
                ContactPerson ada = Person("Ada", "Lovelace", "1", "Friends");
                Assert.True(book.AddPerson(ada));
                ada.Organization = "Engines";
                ada.PropertyList[0].Value = "2";
                Assert.True(book.EditPerson(ada));
                // The contact is read back from the book rather than reusing ada, so the edit is
                // checked as stored.
                ContactPerson read = book.GetPersonDTOList(null, false, false, null).Single();
                Assert.Equal("Engines", read.Organization);
                Assert.Equal("2", read.PropertyList.Single().Value);
                Assert.True(book.DeleteGroup("Friends"));
                // An unknown group name returns false.
                Assert.False(book.DeleteGroup("Enemies"));
                // The contact outlives its group and only loses the group name.
                Assert.Equal("", book.GetPersonDTOList(null, false, false, null).Single().GroupName);
                Assert.True(book.DeletePerson(ada));
                // Deleting the same contact a second time reports false.
                Assert.False(book.DeletePerson(ada));
            }
            using (AddressBookDB book = Open()) Assert.Equal(0, book.GetABPersons().Rows.Count);
            // Exactly four AddressBookUpdated events are expected over both opens and all the
            // calls. Raising the event anywhere more or less often changes this count.
            Assert.Equal(4, events.Count(e => e == "AddressBookUpdated"));
        }

        [Fact]
        public void NamesAndNumbersAreLookedUpByTheNumbersDigits()
        {
            using (AddressBookDB book = Open())
            {
                ContactPerson ada = Person("Ada", "Lovelace", "+44 (20) 7946-0000");
                book.AddPerson(ada);
                // The lookup matches digits only: "+44 (20) 7946-0000" reduces to 442079460000. An
                // unknown number yields "" rather than null.
                Assert.Equal("Lovelace Ada", book.GetPersonName("442079460000"));
                Assert.Equal("", book.GetPersonName("12345"));
                // Numbers come back as stored, formatting kept, under the ID that AddPerson set on
                // ada.
                Assert.Equal(new[] { "+44 (20) 7946-0000" }, book.GetPhoneNumber(ada.ID));
                // The name map is keyed by the digit-only form of each number.
                Assert.Equal("Lovelace Ada", book.GetABPersonNameWithPhoneNum()["442079460000"]);
            }
        }

        [Fact]
        public void TheGivenSqlRuns()
        {
            using (AddressBookDB book = Open())
            {
                book.AddPerson(Person("Ada", "Lovelace", "1"));
                book.AddPerson(Person("Charles", "Babbage", "2"));
                // The single integer a query yields comes back, here a count of 2. The next line
                // shows that a text value yields -1.
                Assert.Equal(2, book.ExecuteAndGetId("SELECT COUNT(*) FROM ABPerson"));
                Assert.Equal(-1, book.ExecuteAndGetId("SELECT First FROM ABPerson WHERE ROWID = 1"));
                Assert.Equal(new List<int> { 1, 2 }, book.ExecuteAndGetIdList("SELECT ROWID FROM ABPerson ORDER BY ROWID"));
                // The result is true when the query returns a row and false when it returns none.
                Assert.True(book.CheckHasData("SELECT 1 FROM ABPerson WHERE First = 'Ada'"));
                Assert.False(book.CheckHasData("SELECT 1 FROM ABPerson WHERE First = 'Grace'"));
                Assert.Equal("Babbage", book.ExecuteQuery("SELECT Last FROM ABPerson WHERE ROWID = 2").Rows[0][0]);
                using (var reader = book.ExecuteReader("SELECT First FROM ABPerson ORDER BY ROWID"))
                {
                    Assert.True(reader.Read());
                    Assert.Equal("Ada", reader.GetString(0));
                }
            }
        }

        [Fact]
        public void ContactPhotosAreKeptForEachPhoneVersionsLayout()
        {
            using (AddressBookDB book = Open())
            {
                ContactPerson ada = Person("Ada", "Lovelace", "1");
                ada.Photo = new Photo { Format = PhotoFormats.THUMBNAIL, Data = new Bitmap(6, 4) };
                book.AddPerson(ada);
                // AddPerson also stored the photo in the image database, readable through
                // book.Image under the new ID.
                Assert.Equal(new Size(6, 4), book.Image.GetPhoto(ada.ID, PhotoFormats.THUMBNAIL).Data.Size);
                Assert.Contains("AddressBookImageUpdated", events);
            }
            foreach (string version in new[] { "2.2", "4.1" })
            {
                string images = Path.Combine(phone, "var/mobile/Library/AddressBook/AddressBookImages.sqlitedb");
                // Each layout starts with no images file; File.Delete does nothing when the file
                // is missing.
                File.Delete(images);
                if (version == "2.2")
                {
                    // A phone of before 4.x: one ABImage table.
                    using (SQLiteConnection conn = new SQLiteConnection("Data Source=" + images))
                    using (SQLiteCommand cmd = new SQLiteCommand("CREATE TABLE ABImage (record_id INTEGER, format INTEGER, crop_x INTEGER, crop_y INTEGER, crop_width INTEGER, crop_height INTEGER, data BLOB)", conn))
                    {
                        conn.Open();
                        cmd.ExecuteNonQuery();
                    }
                }
                using (AddressBookDB book = Open())
                {
                    Assert.True(book.Image.CreateImageDB(version));
                    // The 4.1 layout is tested with ORIGINAL photos and the 2.2 layout with MEDIUM
                    // photos.
                    PhotoFormats format = version == "4.1" ? PhotoFormats.ORIGINAL : PhotoFormats.MEDIUM;
                    // The crop values travel with the picture. Record 7 has no contact behind it.
                    Assert.True(book.Image.UpdatePhoto(7, new Photo { Format = format, InnerX = 1, InnerWidth = 3, Data = new Bitmap(5, 5) }));
                    Photo photo = book.Image.GetPhoto(7, format);
                    Assert.Equal(3, photo.InnerWidth);
                    // GetAllImg is keyed by record ID.
                    Assert.Equal(new[] { 7 }, book.Image.GetAllImg(format).Keys);
                    Assert.Null(book.Image.GetPhoto(8, format));
                    Assert.True(book.Image.DeletePhoto(7));
                    Assert.Empty(book.Image.GetAllImg(format));
                }
            }
        }
    }
}
