// Stand-in for the Windows Script Host's WScript.Shell COM object: CreateObject("WScript.Shell")
// finds this class by its ProgId. The suite's code calls none of its members yet.
using System.Runtime.InteropServices;

namespace Stubs.WScript
{
    [ProgId("WScript.Shell")]
    public class Shell
    {
    }
}
