/*
 * Serializable record of one call: row id, number, time, duration, call type and the matched
 * contact's id and name, each exposed as a plain get/set property.
 */
using System;

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// 通话记录数据实体
    /// </summary>
    [Serializable]
    public class CallHistoryDTO
    {

        private int m_ROWID;
        /// <summary>
        /// 记录ID
        /// </summary>
        public int ROWID
        {
            get { return m_ROWID; }
            set { m_ROWID = value; }
        }

        private string address;
        /// <summary>
        /// 通话电话号码
        /// </summary>
        public string PhoneNumber
        {
            get { return address; }
            set { address = value; }
        }

        /// <summary>
        /// The call time is kept as a string, not a DateTime, so any parsing or formatting happens
        /// outside this class.
        /// </summary>
        private string date;
        /// <summary>
        /// 通话时间
        /// </summary>
        public string Date
        {
            get { return date; }
            set { date = value; }
        }

        private int duration;
        /// <summary>
        /// 通话时长
        /// </summary>
        public int Duration
        {
            get { return duration; }
            set { duration = value; }
        }


        /// <summary>
        /// Starting values before any data is loaded are CallType.Unknow, contact id -1 and an
        /// empty contact name. ContactPersonName is therefore never null unless a caller sets it to
        /// null.
        /// </summary>
        private CallType calltype = CallType.Unknow;
        /// <summary>
        /// 通话类型
        /// </summary>
        public CallType Calltype
        {
            get { return calltype; }
            set { calltype = value; }
        }

        private int id = -1;
        /// <summary>
        /// 通讯录ID
        /// </summary>
        public int ContactPersonId
        {
            get { return id; }
            set { id = value; }
        }


        private string contactPersonName = String.Empty;

        /// <summary>
        /// 通讯录联系人姓名
        /// </summary>
        public string ContactPersonName
        {
            get { return contactPersonName; }
            set { contactPersonName = value; }
        }

    }
}
