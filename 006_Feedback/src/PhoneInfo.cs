/*
 * Data holders for a phone that are marked [Serializable], as BinaryFormatter requires. The base
 * class carries the serial and daemon version, and the iPhone and Windows Mobile classes add their
 * own fields. IPhoneInfo fills ITunesVersion lazily from FilePrivoder when it is read while empty.
 * The string fields of the base and IPhoneInfo start as empty strings, whereas those of
 * WmPhoneInfo start as null.
 */
using System;

namespace Feedback
{
    [Serializable]
    public  class  PhoneInfoBase
    {
        string daemonVersion = string.Empty;
        string phSerial = string.Empty;

        public string PhoneSerial
        {
            get { return phSerial; }
            set { phSerial = value; }
        }

        public string DaemonVersion
        {
            get { return daemonVersion; }
            set { daemonVersion = value; }
        }

    }

    [Serializable]
    public class IPhoneInfo:PhoneInfoBase
    {
        string iTunesVersion = string.Empty;

        string firmwareVersion = string.Empty;

        string sysInfo = string.Empty;
        public string SysInfo
        {
            get { return sysInfo; }
            set { sysInfo = value; }
        }

        public string FirmwareVersion
        {
            get { return firmwareVersion; }
            set { firmwareVersion = value; }
        }




        public string ITunesVersion
        {
            get
            {
                // FilePrivoder returns an empty string when the DLL is not found, so each read
                // repeats the lookup until a version turns up. A deserialized object keeps its
                // stored value.
                if (iTunesVersion == string.Empty)
                {
                    iTunesVersion = FilePrivoder.GetiTunesVersion();
                }
                return iTunesVersion;
            }
            set
            {
                iTunesVersion = value;
            }
        }    

    }

    [Serializable]
  
    public class WmPhoneInfo : PhoneInfoBase
    {

        /// <summary>
        /// These fields start as null, unlike the empty-string defaults of the other classes.
        /// </summary>
        string aSyncVersion ;
        public string ASyncVersion
        {
            get { return aSyncVersion; }
            set { aSyncVersion = value; }
        }

        string wMVersion;
        public string WMVersion
        {
            get
            {
                return wMVersion;
            }
            set
            {
                wMVersion = value;
            }
        }

        string trademark;
        public string Trademark
        {
            get
            {
                return trademark;
            }
            set
            {
                trademark = value;
            }
        }


 

    }
}
