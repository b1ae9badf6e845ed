/*
 * Keeps entries in an untyped ArrayList and sets, in the constructor, a regular-expression
 * alternation of property names such as FN, TEL and EMAIL, along with the prefix X-.
 */
using System.Collections;

namespace PriviZo.Functions.AddressBook.vCard21
{
    public class vCard
    {
        public ArrayList alVcard = new ArrayList();

        private string regexFilter = string.Empty;
        /// <summary>
        /// 构造函数
        /// </summary>
        public vCard()
        {
            regexFilter = @"X-|item|FN|N:|NICKNAME|PHOTO|BDAY|ADR|LABEL|TEL|EMAIL|MAILER|TZ|GEO|TITLE|ROLE|LOGO|AGENT|ORG|CATEGORIES|NOTE|PRODID|REV|SORT-STRING|SOUND|URL|UID|VERSION|CLASS|KEY|SOURCE|NAME|PROFILE|BEGIN|END";
        }
    }
}
