#region

using System.Timers;

#endregion

namespace PriviZo.Functions.dorleNor
{
    /// <summary>
    /// Empty type; its using directives bring in timers and the utility namespace without using
    /// them.
    /// </summary>
    internal class FileAnalyse
    {
    }
}
