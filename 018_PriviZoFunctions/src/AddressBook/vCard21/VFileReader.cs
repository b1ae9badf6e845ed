/*
 * Declares an empty public class whose only member is a parameterless constructor.
 */
namespace PriviZo.Functions.AddressBook.vCard21
{
    public class VFileReader
    {
        public VFileReader()
        {
        }

    }
}
