/*
 * Holds a location index, an identifier and a display name as a plain mutable record; each
 * property reads and writes its own backing field with no checks or conversion.
 */
namespace PriviZo.Functions.Theme
{
    /// <summary>
    /// Used for keeping display name in locationxml with identify(internalName)
    /// </summary>
    public class IconInfo
    {

        public int LocationIndex
        {
            get { return locationIndex; }
            set { locationIndex = value; }
        }

        public string Identifier
        {
            get { return identifier; }
            set { identifier = value; }
        }

        public string DisplayName
        {
            get { return displayName; }
            set { displayName = value; }
        }

        /// <summary>
        /// An unset instance returns 0 and empty strings rather than null.
        /// </summary>
        private int locationIndex = 0;
        private string identifier = "";
        private string displayName = "";
    }
}
