/*
 * Describes one contact property: a generated unique id, a UID, a PropertyTypes value, a label
 * number and label key, a value of any type, and an identifier. Each accessor stores and returns
 * its field without checks.
 */
#region Using Statements in PropertyDTO

using System;

#endregion

namespace PriviZo.Mobile.iPhone
{
    [Serializable]
    public class PropertyDTO
    {
        #region 变量

        /// <summary>
        /// 记录-唯一标识
        /// </summary>
        string uniqueId = Guid.NewGuid().ToString();

        /// <summary>
        /// 记录-UID
        /// </summary>
        int m_UID = -1;

        /// <summary>
        /// 属性类型
        /// </summary>
        PropertyTypes m_property = PropertyTypes.Unknow;

        /// <summary>
        /// 自定义类型
        /// </summary>
        int m_label;

        /// <summary>
        /// 自定义类型名
        /// </summary>
        string m_labelKey = string.Empty;

        /// <summary>
        /// 值
        /// </summary>
        object m_value;

        /// <summary>
        /// identifier
        /// </summary>
        int identifier;

        #endregion

        #region 属性

        /// <summary>
        /// Each new PropertyDTO gets its own GUID string from the field initializer, so two entries
        /// built with identical data still differ in UniqueId; the setter lets a caller replace it
        /// with an id saved earlier.
        /// </summary>
        public string UniqueId
        {
            get
            {
                return this.uniqueId;
            }

            set
            {
                this.uniqueId = value;
            }
        }

        /// <summary>
        /// The UID starts at -1 and is separate from UniqueId; changing one does not change the
        /// other.
        /// </summary>
        public int UID
        {
            get
            {
                return m_UID;
            }

            set
            {
                m_UID = value;
            }
        }

        /// <summary>
        /// Property reads PropertyTypes.Unknow until a caller sets it.
        /// </summary>
        public PropertyTypes Property
        {
            get
            {
                return m_property;
            }

            set
            {
                m_property = value;
            }
        }

        public int Label
        {
            get
            {
                return m_label;
            }

            set
            {
                m_label = value;
            }
        }

        public string LabelKey
        {
            get
            {
                return m_labelKey;
            }

            set
            {
                m_labelKey = value;
            }
        }

        /// <summary>
        /// Value is typed as object, so a reader must cast it to whatever type the writer stored; a
        /// wrong cast throws InvalidCastException.
        /// </summary>
        public object Value
        {
            get
            {
                return m_value;
            }

            set
            {
                m_value = value;
            }
        }

        /// <summary>
        /// Identifier starts at 0 and is independent of both UID and UniqueId.
        /// </summary>
        public int Identifier
        {
            get
            {
                return identifier;
            }

            set
            {
                identifier = value;
            }
        }

        #endregion
    }
}
