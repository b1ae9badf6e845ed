/*
 * Maps a contact's basic record: an ID, group name, name parts, nickname, prefix and suffix,
 * organization, department, job title, note and three nullable dates. It has no phonetic names,
 * kind, photos or property list; in this namespace, properties and addresses sit in ContactDTO's
 * lists beside it. Each accessor only stores and returns its field.
 */
#region Using Statements in PersonDTO

using System;

#endregion

namespace PriviZo.Mobile.iPhone1x
{
    /// <summary>
    /// 联系人基本信息映射类
    /// </summary>
    [Serializable]
    public class PersonDTO
    {
        #region 变量

        /// <summary>
        /// The ID starts at -1, while every string field has no initializer and is null until set,
        /// unlike ContactPerson, whose strings start empty.
        /// </summary>
        int m_ID = -1;
        string m_groupName;
        string m_firstName;
        string m_lastName;
        string m_middleName;
        string m_nickName;
        string m_suffix;
        string m_prefix;
        string m_organization;
        string m_department;
        string m_jobTitle;
        string m_note;

        /// <summary>
        /// The three dates are nullable, so a missing birthday or timestamp is null; nothing here
        /// sets CreationTime or LastModificationTime when other fields change.
        /// </summary>
        DateTime? m_birthday = null;
        DateTime? m_creationTime = null;
        DateTime? m_lastModificationTime = null;

        #endregion

        #region 属性

        /// <summary>
        /// The ID is stored as given; nothing here keeps it unique or non-negative.
        /// </summary>
        public int ID
        {
            get
            {
                return this.m_ID;
            }

            set
            {
                this.m_ID = value;
            }
        }

        /// <summary>
        /// GroupName is a single string, so a person here can carry only one group name at a time.
        /// </summary>
        public string GroupName
        {
            get
            {
                return this.m_groupName;
            }

            set
            {
                this.m_groupName = value;
            }
        }

        public string FirstName
        {
            get
            {
                return this.m_firstName;
            }

            set
            {
                this.m_firstName = value;
            }
        }

        public string LastName
        {
            get
            {
                return this.m_lastName;
            }

            set
            {
                this.m_lastName = value;
            }
        }

        public string MiddleName
        {
            get
            {
                return this.m_middleName;
            }

            set
            {
                this.m_middleName = value;
            }
        }

        public string NickName
        {
            get
            {
                return this.m_nickName;
            }

            set
            {
                this.m_nickName = value;
            }
        }

        public string Suffix
        {
            get
            {
                return this.m_suffix;
            }

            set
            {
                this.m_suffix = value;
            }
        }

        public string Prefix
        {
            get
            {
                return this.m_prefix;
            }

            set
            {
                this.m_prefix = value;
            }
        }

        public string Organization
        {
            get
            {
                return this.m_organization;
            }

            set
            {
                this.m_organization = value;
            }
        }

        public string Department
        {
            get
            {
                return this.m_department;
            }

            set
            {
                this.m_department = value;
            }
        }

        public string JobTitle
        {
            get
            {
                return this.m_jobTitle;
            }

            set
            {
                this.m_jobTitle = value;
            }
        }

        /// <summary>
        /// Note is a plain string, and no length limit is applied here.
        /// </summary>
        public string Note
        {
            get
            {
                return this.m_note;
            }

            set
            {
                this.m_note = value;
            }
        }

        /// <summary>
        /// Birthday keeps whatever DateTime value was assigned, including its time part and Kind.
        /// </summary>
        public DateTime? Birthday
        {
            get
            {
                return this.m_birthday;
            }

            set
            {
                this.m_birthday = value;
            }
        }

        public DateTime? CreationTime
        {
            get
            {
                return this.m_creationTime;
            }

            set
            {
                this.m_creationTime = value;
            }
        }

        /// <summary>
        /// The other setters never touch LastModificationTime, so editing a name leaves it
        /// unchanged.
        /// </summary>
        public DateTime? LastModificationTime
        {
            get
            {
                return this.m_lastModificationTime;
            }

            set
            {
                this.m_lastModificationTime = value;
            }
        }

        #endregion
    }
}
