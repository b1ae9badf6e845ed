/*
 * Holds one download task's settings and live state, and raises OnDownloadProgress for it.
 * P2PDownload assigns ID and IsSync when the task is submitted, moves State through NeedToPrepare,
 * Downloading, Paused, Finished and EndedWithError, and reads Priority when choosing a queued
 * task. Url and SavePath are fixed by the constructor.
 */
using System;

namespace P2PDownload
{
    /// <summary>
    /// Does not override Equals or GetHashCode, so P2PDownload's _p2pSeek matches tasks by
    /// reference.
    /// </summary>
    public class P2pTaskInfo
    {
        //任务属性
        private bool _isSync = false;
        /// <summary>
        /// Stays -1 until DownFile assigns an ID from 1 upward.
        /// </summary>
        private int _id = -1;
        private string _url;        
        private string _savePath;
        private DateTime _startTime;
        private DownloaderState _state = DownloaderState.NeedToPrepare;
        /// <summary>
        /// The queue takes lower enum values first; the default is Normal.
        /// </summary>
        private Priority _priority = Priority.Normal;

        public event EventHandler<DownloadProgressEventArgs> OnDownloadProgress;

        public int ID
        {
            get { return _id; }
            set { _id = value; }
        }

        public bool IsSync
        {
            get
            {
                return _isSync; 
            }
            set
            {
                _isSync = value; 
            }
        }

        public string Url
        {
            get
            {
                return _url;
            }
        }

        public string SavePath
        {
            get
            {
                return _savePath;
            }
        }

        public DateTime StartTime
        {
            get
            {
                return _startTime;
            }
            set
            {
                _startTime = value;
            }
        }

        public DownloaderState State
        {
            get
            {
                return _state; 
            }
            set
            {
                _state = value; 
            }
        }

        public Priority Priority
        {
            get
            {
                return _priority;
            }
            set
            {
                _priority = value;
            }
        }

        #region Public Method

        public P2pTaskInfo(string url,string savePath)
        {
            _url = url;
            _savePath = savePath;
        }

        /// <summary>
        /// Raises the event on the caller's thread; with no subscriber the report is dropped.
        /// </summary>
        internal void DoDownloadProgress(DownloadProgressEventArgs e)
        {
            if (OnDownloadProgress != null)
            {
                OnDownloadProgress(this, e);
            }
        }

        #endregion
    }
}
