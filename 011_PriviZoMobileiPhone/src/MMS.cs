/*
 * Holds one multimedia message: its SMIL text, a message id that stays -1 until set, and its parts
 * keyed by a 64-bit id.
 */
using System;
using System.Collections.Generic;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// 一条彩信
    /// </summary>
    public class MMS
    {
        private String mSMIL = String.Empty;

        public String SMIL
        {
            get { return mSMIL; }
            set { mSMIL = value; }
        }

        private Int64 mMessageID = -1;

        public Int64 MessageID
        {
            get { return mMessageID; }
            set { mMessageID = value; }
        }

        private Dictionary<Int64, MMSItem> mDicMMSItems = new Dictionary<long, MMSItem>();

        /// <summary>
        /// The setter swaps in a whole dictionary, so code still holding the old one no longer sees
        /// this message's parts.
        /// </summary>
        public Dictionary<Int64, MMSItem> DicMMSItems
        {
            get { return mDicMMSItems; }
            set { mDicMMSItems = value; }
        }
    }
}
