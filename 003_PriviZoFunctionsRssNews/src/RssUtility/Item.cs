/*
 * Holds one feed entry as a title, link, description, publication date and article text. PubDate
 * stores what C_Date returns for the assigned value rather than the raw string; Article starts
 * empty while the other fields start null.
 */
namespace PriviZo.Functions.RssNews.RssUtility
{
    public partial class Item
    {
        private string title;
        private string link;
        private string description;
        private string pubDate;
        private string article = string.Empty;
        public string Title
        {
            get { return title; }
            set { title = value; }
        }

        public string Link
        {
            get { return link; }
            set { link = value; }
        }

        public string Description
        {
            get { return description; }
            set { description = value; }
        }

        public string PubDate
        {
            get { return pubDate; }
            set { pubDate = C_Date(value); }
        }

        public string Article
        {
            get { return article; }
            set { article = value; }
        }
    }
}
