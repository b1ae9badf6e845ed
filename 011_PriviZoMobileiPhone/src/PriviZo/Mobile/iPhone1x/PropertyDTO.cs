/*
 * Maps one extra contact property as a UID, a property number, a label number, label text and a
 * string value. The UID starts at -1, the other numbers at 0 and the strings at null, and the
 * accessors pass values through without checks. Unlike the iPhone PropertyDTO, it stores its value
 * as a string and its property as an int.
 */
#region Using Statements in PropertyDTO

using System;

#endregion

namespace PriviZo.Mobile.iPhone1x
{
    /// <summary>
    /// 联系人属性映射类
    /// </summary>
    [Serializable]
    public class PropertyDTO
    {
        #region 变量

        int m_UID = -1;
        int m_property;
        int m_label;
        string m_labelText;
        string m_value;

        #endregion

        #region 属性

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

        public int NdProperty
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

        public string LabelText
        {
            get
            {
                return m_labelText;
            }

            set
            {
                m_labelText = value;
            }
        }

        public string Value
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

        #endregion
    }
}
