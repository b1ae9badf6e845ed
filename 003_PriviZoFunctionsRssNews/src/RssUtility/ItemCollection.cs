/*
 * Stores Item objects in CollectionBase's list; Add returns the new index, and the indexer only
 * replaces entries that already exist.
 */
using System.Collections.Generic;

namespace PriviZo.Functions.RssNews.RssUtility
{
    public class ItemCollection : System.Collections.CollectionBase
    {
        public Item this[int index]
        {
            set
            {
                List[index] = value;
            }
        }

        public int Add(Item item)
        {
            return List.Add(item);
        }
    }
}
