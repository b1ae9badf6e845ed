/*
 * Groups a PersonDTO with lists of PropertyDTO and AddressDTO entries; these names resolve to the
 * iPhone1x types in this namespace, not the iPhone ones. Person starts null, while both lists are
 * created with the object and exposed without setters, so callers fill them in place.
 */
#region Using Statements in ContactDTO

using System;
using System.Collections.Generic;

#endregion

namespace PriviZo.Mobile.iPhone1x
{
    /// <summary>
    /// 联系人数据映射类
    /// </summary>
    [Serializable]
    public class ContactDTO
    {
        #region 变量

        PersonDTO m_person;

        List<PropertyDTO> m_propertyList = new List<PropertyDTO>();
        List<AddressDTO> m_addressList = new List<AddressDTO>();

        #endregion

        #region 属性

        public PersonDTO Person
        {
            get
            {
                return this.m_person;
            }

            set
            {
                this.m_person = value;
            }
        }

        public List<PropertyDTO> PropertyList
        {
            get
            {
                return this.m_propertyList;
            }
        }

        public List<AddressDTO> AddressList
        {
            get
            {
                return this.m_addressList;
            }
        }

        #endregion
    }
}
