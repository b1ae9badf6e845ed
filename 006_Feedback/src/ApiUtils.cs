using System.Runtime.InteropServices;

namespace Feedback
{
    /// <summary>
    /// The machine's memory, as kernel32's GlobalMemoryStatus fills it (sizes in bytes).
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct MEMORY_INFO
    {
        public uint dwLength;
        public uint dwMemoryLoad;
        public ulong dwTotalPhys;
        public ulong dwAvailPhys;
        public ulong dwTotalPageFile;
        public ulong dwAvailPageFile;
        public ulong dwTotalVirtual;
        public ulong dwAvailVirtual;
    }

    public static class ApiUtils
    {
        [DllImport("kernel32.dll")]
        public static extern void GlobalMemoryStatus(ref MEMORY_INFO meminfo);
    }
}
