/*
 * Holds two ASyncUpdateListView updaters, a static field for a single instance and a static lock
 * object.
 */
namespace PriviZo.Functions.Photos
{
    using System.Windows.Forms;

    public class PhotoUpdate
    {
        private ASyncUpdateListView _mainUpdate;
        private ASyncUpdateListView _update;
        private static PhotoUpdate m_Instance;
        private static readonly object locker = new object();

        public PhotoUpdate()
        {
        }
    }
}
