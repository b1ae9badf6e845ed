/*
 * Carries one progress or state report for a P2pTaskInfo to its OnDownloadProgress subscribers.
 * P2PDownload fills the numeric fields from an engine DownloadInfo while a download runs. It sets
 * only Per and DownSize on success, only ErrorMessage on failure, and nothing beyond Info when a
 * task is queued, so fields that are not set read as zero or null.
 */
using System;

namespace P2PDownload
{
    public class DownloadProgressEventArgs : EventArgs
    {
        private int _iD;
        private int _per;
        private int _hour;
        private int _min;
        private int _sec;
        private double _speed;
        private long _downSize;
        private long _fileSize;
        private P2pTaskInfo _info;
        private string _errorMsg;

        public int ID
        {
            get
            {
                return _iD;
            }
            set
            {
                _iD = value;
            }
        }

        public int Per
        {
            get
            {
                return _per;
            }
            set
            {
                _per = value;
            }
        }

        /// <summary>
        /// Hour, Min and Sec together hold the remaining time the engine reports, copied unchanged
        /// from nHour, nMin and nSec.
        /// </summary>
        public int Hour
        {
            get
            {
                return _hour;
            }
            set
            {
                _hour = value;
            }
        }

        public int Min
        {
            get
            {
                return _min;
            }
            set
            {
                _min = value;
            }
        }

        public int Sec
        {
            get
            {
                return _sec;
            }
            set
            {
                _sec = value;
            }
        }

        public double Speed
        {
            get
            {
                return _speed;
            }
            set
            {
                _speed = value;
            }
        }

        /// <summary>
        /// The amount received so far, as the engine reports it; on success it is instead the saved
        /// file's length from FileInfo, or zero if the file is missing.
        /// </summary>
        public long DownSize
        {
            get
            {
                return _downSize;
            }
            set
            {
                _downSize = value;
            }
        }

        public long FileSize
        {
            get
            {
                return _fileSize;
            }
            set
            {
                _fileSize = value;
            }
        }

        /// <summary>
        /// The task this report is about, fixed by the constructor; a handler can read its State to
        /// tell a queued, running, finished or failed report apart.
        /// </summary>
        public P2pTaskInfo Info
        {
            get
            {
                return _info;
            }
        }

        public string ErrorMessage
        {
            get
            {
                return _errorMsg;
            }
            set
            {
                _errorMsg = value;
            }
        }		

        public DownloadProgressEventArgs(P2pTaskInfo info)
        {
            _info = info;
        }

        /// <summary>
        /// Chains to the one-argument constructor so that Info is set before the message.
        /// </summary>
        public DownloadProgressEventArgs(P2pTaskInfo info,string errormsg):this(info)
        {
            _errorMsg = errormsg;
        }
    }
}
