/*
 * Holds what a single upload needs: the local file path, ipath, the post URL, the progress and
 * completion callbacks, and a caller object. The constructor sets all of these. CancelSend raises
 * a flag for the sending code to read.
 */
namespace PriviZo.Functions.Photos
{
    public class HttpDataTransmit
    {
        private string filePath;
        private string ipath;
        private string postUrl;
        private UploadProgressDelegate progressCallback;
        private UploadCompletedDelegate progressCompletedCallback;
        private object progressObject;
        private bool cancelSend;

        public string Path
        {
            get
            {
                return this.filePath;
            }
            set
            {
                this.filePath = value;
            }
        }

        public string iPath
        {
            get
            {
                return this.ipath;
            }
            set
            {
                this.ipath = value;
            }
        }

        /// <summary>
        /// Stores every argument as given, with no null checks. probj is kept in progressObject.
        /// </summary>
        public HttpDataTransmit(string filePath, string ipath, string postUrl, UploadProgressDelegate progressCallback, UploadCompletedDelegate progressCompletedCallback, object probj)
        {
            this.filePath = filePath;
            this.ipath = ipath;
            this.postUrl = postUrl;
            this.progressCallback = progressCallback;
            this.progressCompletedCallback = progressCompletedCallback;
            this.progressObject = probj;
        }

        /// <summary>
        /// Only sets cancelSend to true and does not stop anything itself. No shown code sets the
        /// flag back to false.
        /// </summary>
        public void CancelSend()
        {
            this.cancelSend = true;
        }
    }
}
