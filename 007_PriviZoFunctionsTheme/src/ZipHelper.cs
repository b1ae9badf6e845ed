/*
 * Declares an empty internal class with no members or state.
 */
using ICSharpCode.SharpZipLib.Zip;

namespace PriviZo.Functions.Theme
{
    class ZipHelper
    {
    }
}
