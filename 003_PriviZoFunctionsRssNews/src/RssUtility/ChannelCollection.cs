/*
 * Groups Channel objects under a site name, with a system flag that starts true; entries live in
 * CollectionBase's list and can be appended or replaced, but this indexer cannot read them back.
 */
using System.Collections.Generic;

namespace PriviZo.Functions.RssNews.RssUtility
{
    public class ChannelCollection : System.Collections.CollectionBase
    {
        private string site = string.Empty;
        private bool isSystem = true;

        public string Site
        {
            get { return site; }
            // The setter calls ToString on the incoming value, so Site must not be given null.
            set { site = value.ToString(); }
        }

        public bool IsSystem
        {
            get { return isSystem; }
            set { isSystem = value; }
        }

        public Channel this[int index]
        {
            set
            {
                List[index] = value;
            }
        }

        public int Add(Channel item)
        {
            return List.Add(item);
        }
    }
}
