/*
 * Declares an internal interface whose only member takes a single boolean flag.
 */
namespace PriviZo.Functions.AddressBook
{
    interface IContactView
    {
        void SubmitEdit(bool isKeepChange);
    }
}
