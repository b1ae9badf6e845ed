#region

using System.Timers;

#endregion

namespace PriviZo.Functions.dorleNor
{
    /// <summary>
    /// Empty type; its using directive brings in timers without using them.
    /// </summary>
    internal class FileAnalyse
    {
    }
}
