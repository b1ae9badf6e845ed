/*
 * Holds the shared state for a background update of a ListView: the target list, the pause, stop
 * and cancel flags, and the callbacks for one photo, the next step and all photos. The flags are
 * plain fields read and written through properties with no locking. The class also imports
 * GetScrollPos so callers can read a window's scroll position.
 */
namespace PriviZo.Functions.Photos
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    public class ASyncUpdateListView : IDisposable
    {
        /// <summary>
        /// SB_HORZ (0) and SB_VERT (1) are the Win32 nBar values that make GetScrollPos read the
        /// horizontal or the vertical scroll bar.
        /// </summary>
        private const int SB_VERT = 1;
        private const int SB_HORZ = 0;
        private BackgroundWorker _backgroundWorker1;
        private ListView _listView;
        private bool _isPause;
        private bool _isStart;
        private bool _isStop;
        private bool _isCancle;
        public bool IsOver;
        public UpdatePhotoHandle UpdatePhoto;
        private RunNextUpdateHandle _runNextUpdate;
        public AllPhotosUpdateHandle _allPhotosUpdateHandle;
        private string _localAlbumPath;

        /// <summary>
        /// Returns the thumb position of the scroll bar that nBar picks on window hWnd; pass a
        /// control's Handle with SB_VERT to read the vertical position.
        /// </summary>
        [DllImport("user32")]
        public static extern int GetScrollPos(IntPtr hWnd, int nBar);

        public void Dispose()
        {
        }

        /// <summary>
        /// Exposes the private SB_VERT constant so callers outside the class can pass it to
        /// GetScrollPos.
        /// </summary>
        public int GetSB_VERT
        {
            get
            {
                return SB_VERT;
            }
        }

        public ListView ListViewEx
        {
            get
            {
                return this._listView;
            }
            set
            {
                this._listView = value;
            }
        }

        public bool IsPause
        {
            get
            {
                return this._isPause;
            }
            set
            {
                this._isPause = value;
            }
        }

        public bool IsStart
        {
            get
            {
                return this._isStart;
            }
        }

        public bool IsStop
        {
            get
            {
                return this._isStop;
            }
            set
            {
                this._isStop = value;
            }
        }

        public bool IsCancle
        {
            get
            {
                return this._isCancle;
            }
            set
            {
                this._isCancle = value;
            }
        }
    }
}
