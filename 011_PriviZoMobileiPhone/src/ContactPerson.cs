/*
 * Carries one contact record as a flat set of fields: name parts and their phonetic forms,
 * nickname, prefix and suffix, organization data, a note, a kind number, three optional dates,
 * three photos and a list of further properties. Each accessor only reads or writes its backing
 * field, so the class enforces no rule of its own and the defaults decide what an untouched
 * contact looks like. Text fields start empty, dates and photos start null, the ID starts at -1
 * and the kind at 0. Multi-valued data goes into PropertyList as iPhone PropertyDTO entries.
 */
#region Using Statements in ContactDTO

using System;
using System.Collections.Generic;

#endregion

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// 联系人数据映射类
    /// </summary>
    [Serializable]
    public class ContactPerson
    {
        #region 变量

        /// <summary>
        /// The ID starts at -1 rather than 0, so a contact that was never given an ID can be told
        /// apart from one whose ID is 0.
        /// </summary>
        int m_ID = -1;
        /// <summary>
        /// GroupName reads as an empty string, not null, until a caller sets it.
        /// </summary>
        string m_groupName = string.Empty;

        //记录名：kABPersonFirstNameProperty
        string m_firstName = string.Empty;
        //记录名：kABPersonLastNameProperty
        string m_lastName = string.Empty;
        //记录名：kABPersonMiddleNameProperty
        string m_middleName = string.Empty;
        //记录名：kABPersonFirstNamePhoneticProperty
        string m_firstPhonetic = string.Empty;
        //记录名：kABPersonMiddleNamePhoneticProperty
        string m_middlePhonetic = string.Empty;
        //记录名：kABPersonLastNamePhoneticProperty
        string m_lastPhonetic = string.Empty;
        //记录名：kABPersonNicknameProperty
        string m_nickName = string.Empty;
        //记录名：kABPersonSuffixProperty
        string m_suffix = string.Empty;
        //记录名：kABPersonPrefixProperty
        string m_prefix = string.Empty;
        //记录名：kABPersonBirthdayProperty
        DateTime? m_birthday = null;
        //记录名：kABPersonOrganizationProperty
        string m_organization = string.Empty;
        //记录名：kABPersonDepartmentProperty
        string m_department = string.Empty;
        //记录名：kABPersonJobTitleProperty
        string m_jobTitle = string.Empty;
        //记录名：kABPersonNoteProperty
        string m_note = string.Empty;
        //记录名:kABPersonKindProperty
        int m_kind;

        /// <summary>
        /// Creation and modification times are nullable as well, and nothing in this class fills or
        /// updates them; LastModificationTime changes only when a caller sets it.
        /// </summary>
        DateTime? m_creationTime = null;
        DateTime? m_lastModificationTime = null;

        /// <summary>
        /// The fallback name is a separate string that is not derived from the name fields, so
        /// setting FirstName or LastName leaves it unchanged.
        /// </summary>
        string m_compositeNameFallback = string.Empty;
        /// <summary>
        /// Three independent Photo references are held: m_photo, m_phote_Src and m_photo_Thumbnail.
        /// They start null and none is computed from another, so a caller that sets one must set
        /// the others itself if they should match.
        /// </summary>
        Photo m_photo;

        //记录名:Photo
        Photo m_phote_Src;
        //记录名:Thumbnail
        Photo m_photo_Thumbnail;

        /// <summary>
        /// The list is created with the object and PropertyList has no setter, so callers add and
        /// remove entries in place and this class never replaces the list.
        /// </summary>
        List<PropertyDTO> m_propertyList = new List<PropertyDTO>();

        #endregion

        #region 属性

        /// <summary>
        /// The setter stores any int, including negative values, without checking.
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

        public string FirstPhonetic
        {
            get
            {
                return this.m_firstPhonetic;
            }

            set
            {
                this.m_firstPhonetic = value;
            }
        }

        public string MiddlePhonetic
        {
            get
            {
                return this.m_middlePhonetic;
            }

            set
            {
                this.m_middlePhonetic = value;
            }
        }

        public string LastPhonetic
        {
            get
            {
                return this.m_lastPhonetic;
            }

            set
            {
                this.m_lastPhonetic = value;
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
        /// Kind stores any int unchanged; this class gives its values no meaning.
        /// </summary>
        public int Kind
        {
            get
            {
                return this.m_kind;
            }

            set
            {
                this.m_kind = value;
            }
        }

        /// <summary>
        /// Birthday returns exactly what was set, including any time of day; no date-only trimming
        /// is applied.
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

        public string CompositeNameFallback
        {
            get
            {
                return this.m_compositeNameFallback;
            }

            set
            {
                this.m_compositeNameFallback = value;
            }
        }

        public Photo Photo
        {
            get
            {
                return this.m_photo;
            }

            set
            {
                this.m_photo = value;
            }
        }

        /// <summary>
        /// Phote_Src and Photo are separate properties backed by separate fields, so assigning one
        /// does not affect the other.
        /// </summary>
        public Photo Phote_Src
        {
            get
            {
                return this.m_phote_Src;
            }

            set
            {
                this.m_phote_Src = value;
            }
        }

        public Photo Photo_Thumbnail
        {
            get
            {
                return this.m_photo_Thumbnail;
            }

            set
            {
                this.m_photo_Thumbnail = value;
            }
        }

        /// <summary>
        /// Every call returns the same List instance, so a change made through one reference is
        /// seen by everyone holding this contact.
        /// </summary>
        public List<PropertyDTO> PropertyList
        {
            get
            {
                return this.m_propertyList;
            }
        }

        #endregion
    }
}
