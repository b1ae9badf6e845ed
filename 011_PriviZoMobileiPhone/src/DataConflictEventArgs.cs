/*
 * Carries one sync conflict between two ContactPerson records, SrcData and TagData, together with
 * a ConflictHandleType choice and a DoNotBother flag. All four properties have public setters, so
 * an event handler can write its choice and the flag back into the instance the raiser passed, and
 * the raiser can read them after the handler returns.
 */
#region Using Statements in DataConflictEventArgs

using System;

#endregion

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// 同步数据冲突事件参数类
    /// </summary>
    [Serializable]
    public class DataConflictEventArgs : EventArgs
    {
        #region 成员变量

        private ContactPerson m_srcData;
        private ContactPerson m_tagData;
        /// <summary>
        /// HandleType has no initializer, so it starts as the enum's zero value.
        /// </summary>
        private ConflictHandleType m_handleType;
        private bool m_doNotBother = false;

        #endregion

        #region 属性

        public ContactPerson SrcData
        {
            get
            {
                return this.m_srcData;
            }

            set
            {
                this.m_srcData = value;
            }
        }

        public ContactPerson TagData
        {
            get
            {
                return this.m_tagData;
            }

            set
            {
                this.m_tagData = value;
            }
        }

        public ConflictHandleType HandleType
        {
            get
            {
                return this.m_handleType;
            }

            set
            {
                this.m_handleType = value;
            }
        }

        public bool DoNotBother
        {
            get
            {
                return this.m_doNotBother;
            }

            set
            {
                this.m_doNotBother = value;
            }
        }

        #endregion
    }
}
