/*
 * vCalendar keeps an ArrayList in alVCalendar and a list of iCalendar and vCard property names in
 * regexFilter, which the constructor sets. The getValue and setValue overloads here forward to
 * wider overloads, passing a null parameter array. VNode holds one property: its name, an optional
 * array of parameter strings, and its value. NodeName and NodeValue default to empty strings,
 * while Parameters stays null unless a constructor supplies it.
 */
using System.Collections;



namespace PriviZo.Functions.Calendar
{
    public partial class vCalendar
    {
        #region Constractor
        public vCalendar()
        {
            // The names are joined with |, the alternation form of a regular expression. X- is the
            // prefix that marks extension properties in the iCalendar and vCard formats.
            regexFilter = "DESCRIPTION|BEGIN|END|DTSTAMP|METHOD|TRANSP|SEQUENCE|CREATED|SUMMARY|DTEND|X-|TRIGGER|ACTION|NICKNAME|PHOTO|BDAY|ADR|LABEL|TEL|EMAIL|MAILER|TZ|GEO|TITLE|ROLE|LOGO|AGENT|ORG|CATEGORIES|NOTE|PRODID|REV|SORT-STRING|SOUND|URL|UID|VERSION|CLASS|KEY|SOURCE|NAME|PROFILE";
        }
        #endregion

        public ArrayList alVCalendar = new ArrayList();

        private string regexFilter = string.Empty;

        #region Public Method
        #region getValue
        public string getValue(string nodeName)
        {
            // The cast picks the overload whose extra argument is a string array. A bare null here
            // could not be resolved.
            return getValue(nodeName, (string[])null);
        }
        public string getValue(VNode vnodes)
        {
            return getValue(vnodes, (string[])null);
        }

        #endregion
        #region setValue
        public bool setValue(string nodeName, string nodeValue)
        {
            return setValue(nodeName, (string[])null, nodeValue);
        }
        public bool setValue(VNode vnodes, string nodeValue)
        {
            return setValue(vnodes, (string[])null, nodeValue);
        }
        #endregion
        #endregion
    }
    public class VNode
    {
        public string NodeName = string.Empty;
        /// <summary>
        /// Null unless a constructor that takes parameters supplies them, so readers must check for
        /// null.
        /// </summary>
        public string[] Parameters;
        public string NodeValue = string.Empty;

        public VNode(string nodeName)
        {
            NodeName = nodeName;
        }

        public VNode(string nodeName, string[] parameters)
        {
            NodeName = nodeName;
            Parameters = parameters;

        }
        /// <summary>
        /// Because this overload and the string[] overload differ only in the second type, new
        /// VNode(name, null) is ambiguous and needs a cast.
        /// </summary>
        public VNode(string nodeName, string nodeValue)
        {
            NodeName = nodeName;
            NodeValue = nodeValue;
        }

        public VNode(string nodeName, string[] parameters, string nodeValue)
        {
            NodeName = nodeName;
            Parameters = parameters;
            NodeValue = nodeValue;
        }

    }
}
