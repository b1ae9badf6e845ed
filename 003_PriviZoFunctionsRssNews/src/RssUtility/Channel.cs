/*
 * Models one feed channel as a title, link, description, checked flag, numeric ID, last-modified
 * time and its own item list. Instances are marked serializable and keep all their state in
 * private fields behind plain properties.
 */
using System;

namespace PriviZo.Functions.RssNews.RssUtility
{
    [Serializable]
    public class Channel
    {
        #region Channel(字符串形式的频道)
        private string title;
        private string link;
        private string description;
        private bool isChecked;
        /// <summary>
        /// -1 is the ID of a channel built without one; only the three-argument constructor or the
        /// ID setter replaces it.
        /// </summary>
        private int id = -1;
        /// <summary>
        /// Starts seven days before the object is created, and LastModified has no setter, so the
        /// value stays there; a channel built now reports a time one week back.
        /// </summary>
        private DateTime lastModify = DateTime.Now.Subtract(new TimeSpan(7, 0, 0, 0));
        private ItemCollection items = new ItemCollection();

        public Channel()
        {
        }

        public Channel(string title, string link)
        {
            this.link = link;
            this.title = title;
        }
        public Channel(string title, string link, int id)
        {
            this.link = link;
            this.title = title;
            this.id = id;
        }

        public string Title
        {
            get { return title; }
            set
            {
                title = value;
            }
        }
        public string Link
        {
            get { return link; }
            set
            {
                link = value;
            }
        }
        public string Description
        {
            get { return description; }
            set
            {
                description = value;
            }
        }

        public bool IsChecked
        {
            get { return this.isChecked; }
            set { this.isChecked = value; }
        }
        public DateTime LastModified
        {
            get
            {
                return lastModify;
            }
        }

        public ItemCollection Items
        {
            get { return items; }
        }

        public int ID
        {
            get { return id; }
            set
            {
                id = value;
            }
        }
        #endregion
    }
}
