/*
 * Holds one postal address of a contact as six strings: street, state, ZIP, city, country code and
 * country name. Each property reads or writes its own backing field with no checks or conversion,
 * so the object only carries data that other code fills and reads. Every field starts as an empty
 * string, so a new address never returns null unless a caller assigns null.
 */
#region Using Statements in AddressDTO

using System;

#endregion

namespace PriviZo.Mobile.iPhone
{
    /// <summary>
    /// The Serializable attribute marks all six string fields for runtime serialization.
    /// </summary>
    [Serializable]
    public class AddressDTO
    {
        #region 变量

        string m_street = string.Empty;
        //记录名：State
        string m_state = string.Empty;
        //记录名：ZIP
        string m_zip = string.Empty;
        string m_city = string.Empty;
        /// <summary>
        /// Country code and country name are stored separately, so setting one leaves the other
        /// unchanged and nothing keeps them consistent.
        /// </summary>
        string m_countryCode = string.Empty;
        string m_country = string.Empty;

        #endregion

        #region 属性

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
