/*
 * Holds static directory paths, building the video and list folders from the downloads path, plus
 * two private per-instance strings.
 */
#region


#endregion

namespace PriviZo.Functions.dorleNor
{
    public class DorleNorDB
    {
        public static string dorleNoreriPath = "/var/www/solbevel";
        public static string dorlenorPosteriPath = "/var/mobile/Media/Downloads";
        /// <summary>
        /// Static initializers run in textual order, so the downloads path is already set when this
        /// one is built.
        /// </summary>
        public static string dorlenorVideoiPath = dorlenorPosteriPath + "/Video";
        public static string dorlenorVlistiPath = dorlenorPosteriPath + "/Vlist";
        private string Locndnd91YY;
        private string Locnd91dorleNorerPath;
    }
}
