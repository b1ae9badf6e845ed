using System;
using ICSharpCode.SharpZipLib.Zip;
using System.Drawing.Imaging;


namespace PriviZo.Functions.Theme
{
    public class MakeIconsInOrder : IDisposable
    {
        // Member
        private string mPhoneLocationXml;			// IconLocation.xml from iPhone
        /// <summary>
        /// The folder paths below are declared here but given no value, so each one is null until
        /// something assigns it.
        /// </summary>
        private string mPhoneThemeFolder;			// iPhone theme folder on PC
        private string mTempFolder;					// Temp folder on PC
        private string mCacheIconsFolder;			// Store unpacked icons
        private string pcIconFolder;				// Unzipped icon before making icons
        private string phoneIconFolder;				// Use for unziping icons from iPhone

        // Events
        public event EventHandler<MakeInOrderArgs> MakeProgress;

        // Dispose function
        public void Dispose()
        {
            // do nothing
        }
    }


    // Argument for events
    public class MakeInOrderArgs : EventArgs
    {
        private string text;

        public string Text
        {
            get { return text; }
            set { text = value; }
        }

        /// <summary>
        /// Stores the progress message that a MakeProgress handler reads from Text.
        /// </summary>
        public MakeInOrderArgs(string text)
        {
            this.text = text;
        }

        /// <summary>
        /// Leaves Text null, so a handler has to cope with a missing message.
        /// </summary>
        public MakeInOrderArgs()
        {

        }
    }
}
