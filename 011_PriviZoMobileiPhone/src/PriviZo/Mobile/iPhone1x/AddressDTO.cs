/*
 * Maps one contact address row with a UID, a property number, a label number, label text and six
 * address strings. Unlike the iPhone AddressDTO, the strings here have no initializer, so they
 * read as null until set, and this class also carries the labelling fields. Each accessor is a
 * plain pass-through.
 */
#region Using Statements in AddressDTO

using System;

#endregion

namespace PriviZo.Mobile.iPhone1x
{
    /// <summary>
    /// 联系人地址映射类
    /// </summary>
    [Serializable]
    public class AddressDTO
    {
        #region 变量

        /// <summary>
        /// The UID starts at -1, so an address that was never given an id can be told apart from id
        /// 0.
        /// </summary>
        int m_UID = -1;
        /// <summary>
        /// This field is exposed under the name NdProperty, not Property.
        /// </summary>
        int m_property;
        /// <summary>
        /// Label holds a number and LabelText a separate string; setting one does not update the
        /// other.
        /// </summary>
        int m_label;
        string m_labelText;
        /// <summary>
        /// The address strings default to null, so code that formats an address must expect null
        /// parts for fields that were never set.
        /// </summary>
        string m_street;
        string m_state;
        string m_zip;
        string m_city;
        string m_countryCode;
        string m_country;

        #endregion

        #region 属性

        public int UID
        {
            get
            {
                return this.m_UID;
            }

            set
            {
                this.m_UID = value;
            }
        }

        public int NdProperty
        {
            get
            {
                return this.m_property;
            }

            set
            {
                this.m_property = value;
            }
        }

        public int Label
        {
            get
            {
                return this.m_label;
            }

            set
            {
                this.m_label = value;
            }
        }

        public string LabelText
        {
            get
            {
                return this.m_labelText;
            }

            set
            {
                this.m_labelText = value;
            }
        }

        /// <summary>
        /// 街道
        /// </summary>
        public string Street
        {
            get
            {
                return this.m_street;
            }

            set
            {
                this.m_street = value;
            }
        }

        /// <summary>
        /// 州
        /// </summary>
        public string State
        {
            get
            {
                return this.m_state;
            }

            set
            {
                this.m_state = value;
            }
        }

        /// <summary>
        /// 邮政编码
        /// </summary>
        public string Zip
        {
            get
            {
                return this.m_zip;
            }

            set
            {
                this.m_zip = value;
            }
        }

        /// <summary>
        /// 城市
        /// </summary>
        public string City
        {
            get
            {
                return this.m_city;
            }

            set
            {
                this.m_city = value;
            }
        }

        /// <summary>
        /// 国家(代码)
        /// </summary>
        public string CountryCode
        {
            get
            {
                return this.m_countryCode;
            }

            set
            {
                this.m_countryCode = value;
            }
        }

        /// <summary>
        /// 国家(名称)
        /// </summary>
        public string Country
        {
            get
            {
                return this.m_country;
            }

            set
            {
                this.m_country = value;
            }
        }

        #endregion
    }
}
