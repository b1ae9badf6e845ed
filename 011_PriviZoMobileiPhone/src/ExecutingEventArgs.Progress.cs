/*
 * Adds a constructor that stores the total and current task counts.
 */
namespace PriviZo.Mobile.iPhone
{
    public partial class ExecutingEventArgs
    {
        public ExecutingEventArgs(long total, long current)
        {
            total_task = total;
            current_task = current;
        }
    }
}
