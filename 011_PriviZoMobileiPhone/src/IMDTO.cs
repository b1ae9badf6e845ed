/*
 * Pairs a Service string with a Username string. Both start empty, so an unset entry reads as two
 * empty strings rather than null, and the setters store any value, including null, without checks.
 */
#region Using Statements in IMDTO

using System;

#endregion

namespace PriviZo.Mobile.iPhone
{
    [Serializable]
    public class IMDTO
    {
        #region 变量

        string service = string.Empty;
        string username = string.Empty;

        #endregion

        #region 属性

        public string Service
        {
            get
            {
                return service;
            }

            set
            {
                service = value;
            }
        }

        public string Username
        {
            get
            {
                return username;
            }

            set
            {
                username = value;
            }
        }

        #endregion
    }
}
