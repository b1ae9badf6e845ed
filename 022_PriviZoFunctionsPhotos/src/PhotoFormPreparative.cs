/*
 * Holds a preparation status string and a PhotosForm reference. Preparing reads the string under
 * the instance lock.
 */
namespace PriviZo.Functions.Photos
{
    using System.Runtime.CompilerServices;

    public class PhotoFormPreparative
    {
        private string _preparing;
        private PhotosForm _photosform;

        public string Preparing
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return this._preparing;
            }
        }
    }
}
