/*
 * Forwards a memory status query to ApiUtils.GlobalMemoryStatus and holds one process-wide
 * PhoneKind value behind a static property.
 */
namespace Feedback
{
    public class FuncUtils
    {

        private static PhoneKind _phoneKind; 
 
        public static void GetMemoryStatus(ref MEMORY_INFO meminfo)
        {
            ApiUtils.GlobalMemoryStatus(ref meminfo);
        }


        public static PhoneKind PhoneKind
        {
            get { return FuncUtils._phoneKind; }
            set { FuncUtils._phoneKind = value; }
        }     


    }
}
