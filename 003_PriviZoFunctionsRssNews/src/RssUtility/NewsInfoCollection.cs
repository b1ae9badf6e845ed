/*
 * A serializable list of NewsInfo objects built on CollectionBase; Add returns the new index, and
 * the indexer only replaces existing entries.
 */
using System;
using System.Collections.Generic;
using System.Collections;

namespace PriviZo.Functions.RssNews.RssUtility
{
    [Serializable]
    public class NewsInfoCollection : CollectionBase
    {
        public NewsInfo this[int index]
        {
            set
            {
                List[index] = value;
            }
        }

        public int Add(NewsInfo newsInfo)
        {
            return List.Add(newsInfo);
        }
    }
}
