using System.Collections.Generic;

namespace PriviZo.Functions.Theme
{
    /// <summary>
    /// Get preinstall apps localized names.
    /// </summary>
    public partial class PreInstallAppsLocalizedNamesDicts
    {
        /// <summary>
        /// The dictionaries are built during construction, so a new instance's getters return them
        /// already filled by InitDicts.
        /// </summary>
        public PreInstallAppsLocalizedNamesDicts()
        {
            this.InitDicts();
        }

        // The Dictionary of localized names for preinstall applications in English.
        // Mapping: the preinstalled application name --> the application name in English.
        private Dictionary<string, string> enApplicationNamesDict = null;

        /// <summary>
        /// Returns the live dictionary rather than a copy, so edits by a caller change what every
        /// other reader sees.
        /// </summary>
        public Dictionary<string, string> EnApplicationNamesDict
        {
            get { return enApplicationNamesDict; }
        }   

        // The Dictionary of localized names for preinstall applications in Chinese.
        // Mapping: the preinstalled application name --> the application name in Chinese.
        private Dictionary<string, string> zhApplicationNamesDict = null;

        /// <summary>
        /// The key is the preinstalled application name and the value is its Simplified Chinese
        /// name; the field stays null until InitDicts assigns it.
        /// </summary>
        public Dictionary<string, string> ZhApplicationNamesDict
        {
            get { return zhApplicationNamesDict; }
        }

        // The Dictionary of localized names for preinstall applications in Traditional Chinese.
        // Mapping: the preinstalled application name --> the application name in Traditional Chinese.
        private Dictionary<string, string> twApplicationNamesDict = null;

        /// <summary>
        /// Holds the Traditional Chinese names under the same keys as the English and Simplified
        /// tables.
        /// </summary>
        public Dictionary<string, string> TwApplicationNamesDict
        {
            get { return twApplicationNamesDict; }
        }
    }
}
