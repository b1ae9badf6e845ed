/*
 * Lists ChannelCollection groups on CollectionBase. Add returns the new index, and the indexer
 * only replaces entries. Remove drops the first matching reference and throws ArgumentException
 * when there is none.
 */
using System.Collections.Generic;
using System.Xml.Serialization;
using PriviZo.Utility;

namespace PriviZo.Functions.RssNews.RssUtility
{
    public class Sites : System.Collections.CollectionBase
    {
        public ChannelCollection this[int index]
        {
            set
            {
                List[index] = value;
            }
        }

        public int Add(ChannelCollection channelcollection)
        {
            return List.Add(channelcollection);
        }

        public void Remove(ChannelCollection channelcollection)
        {
            List.Remove(channelcollection);
        }
    }
}
