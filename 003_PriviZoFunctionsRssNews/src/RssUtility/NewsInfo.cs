/*
 * Describes one stored news article: title, summary, file path, source, update time, type, size,
 * collection and read flags, star rating and keyword. The seven-argument constructor fills the
 * content fields, while Id, the flags, Star and Keyword keep their defaults until their properties
 * are set. The class is marked serializable, so all its private fields travel with it.
 */
using System;

namespace PriviZo.Functions.RssNews.RssUtility
{
    [Serializable]
    public class NewsInfo
    {
        /// <summary>
        /// -1 is the ID of an article built by either constructor; it stays so until Id is
        /// assigned.
        /// </summary>
        private int id = -1;
        private string titleName=string.Empty;
        private string fileFullPath=string.Empty;
        private string summary=string.Empty;
        /// <summary>
        /// Left at DateTime.MinValue by the parameterless constructor.
        /// </summary>
        private DateTime updateDate;
        private string newstype=string.Empty;
        private bool collection;
        private string source=string.Empty;
        private bool readed;
        private int size;
        /// <summary>
        /// Starts at -1 rather than zero, the same start value as id.
        /// </summary>
        private int star = -1;
        private string keyword = string.Empty;

        public NewsInfo()
        {
        }

        #region 建构函数

        /// <summary>
        /// Takes the file size as the last argument; type is stored as NewsType, and the other
        /// string arguments land in their matching fields.
        /// </summary>
        public NewsInfo(string title, string summary, string fileFullPath, string source,
                        DateTime updateDate, string type,int filesize)
        {
            this.titleName = title;
            this.summary = summary;
            this.fileFullPath = fileFullPath;
            this.source = source;
            this.updateDate = updateDate;
            this.newstype = type;
            this.size = filesize;
        }

        #endregion

        public int Id
        {
            get { return id; }
            set
            {
                id = value;
            }
        }

        public string Title
        {
            get { return titleName; }
            set
            {
                titleName = value;
            }
        }

        /// <summary>
        /// Has no setter, so summary text can only come in through the seven-argument constructor.
        /// </summary>
        public string Summary
        {
            get { return summary; }
        }

        public string FileFullPath
        {
            get { return fileFullPath; }
            set
            {
                fileFullPath = value;
            }
        }


        public DateTime UpdateDate
        {
            get { return updateDate; }
            set
            {
                updateDate = value;
            }
        }

        public string NewsType
        {
            get { return newstype; }
            set
            {
                newstype = value;
            }
        }
        public bool IsCollection
        {
            get { return collection; }
            set
            {
                collection = value;
            }
        }

        public string Source
        {
            get { return source; }
            set
            {
                source = value;
            }
        }

        public bool IsReaded
        {
            get { return readed; }
            set
            {
                readed = value;
            }
        }
        public int FileSize
        {
            get { return size; }
            set
            {
                size = value;
            }
        }

        public int Star
        {
            get { return star; }
            set {
                star = value;
            }
        }

        public string Keyword
        {
            get { return keyword; }
            set { keyword = value; }
        }
    }
}
