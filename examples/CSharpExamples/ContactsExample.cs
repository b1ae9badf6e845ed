/*
 * Walks AddressBookDB through a full contact cycle, add, edit, list, lookup and delete, printing
 * each call's result; AddressBookUpdated is logged from Reload onwards.
 */
using System;
using System.Drawing;
using System.Linq;
using PriviZo.Mobile.iPhone;

namespace CSharpExamples
{
    /// <summary>
    /// Opens the address book of the phone (the folder PHONE_ROOT names), adds a contact with a
    /// number and a photo, edits it, lists the contacts, reads the photo back and deletes it.
    /// </summary>
    static class ContactsExample
    {
        public static int Run()
        {
            // The using block disposes the book after the last call, even if one throws.
            using (AddressBookDB book = new AddressBookDB())
            {
                book.AddressBookUpdated += (s, e) => Console.WriteLine("  AddressBookUpdated");
                book.Reload();
                ContactPerson person = new ContactPerson { FirstName = "Ada", LastName = "Lovelace", GroupName = "Friends" };
                person.PropertyList.Add(new PropertyDTO { Property = PropertyTypes.PhoneNumber, LabelKey = SystemLabelTypes.Mobile, Value = "+44 20 7946 0000" });
                person.Photo = new Photo { Format = PhotoFormats.THUMBNAIL, Data = new Bitmap(8, 8) };
                // person.ID is printed after AddPerson, so it shows whatever the add left there.
                Console.WriteLine("AddPerson: " + book.AddPerson(person) + ", id " + person.ID);
                person.Organization = "Analytical Engines";
                // The same object is edited and passed back, now with Organization set.
                Console.WriteLine("EditPerson: " + book.EditPerson(person));
                foreach (ContactPerson p in book.GetPersonDTOList(null, true, false, null))
                {
                    Console.WriteLine("  {0}: {1} {2}, {3}, group {4}, {5}, photo {6}", p.ID, p.FirstName, p.LastName, p.Organization, p.GroupName,
                        string.Join(" ", p.PropertyList.Select(v => v.LabelKey + " " + v.Value)), p.Photo_Thumbnail == null ? "none" : p.Photo_Thumbnail.Data.Width + "x" + p.Photo_Thumbnail.Data.Height);
                }
                // Looks up the stored number written without spaces, "+44 20 7946 0000" as
                // "+442079460000".
                Console.WriteLine("GetPersonName(+442079460000): " + book.GetPersonName("+442079460000"));
                // Rows.Count of GetABPersons' table is read after the delete.
                Console.WriteLine("DeletePerson: " + book.DeletePerson(person) + ", contacts left " + book.GetABPersons().Rows.Count);
            }
            return 0;
        }
    }
}
