/*
 * Holds the settings of one incoming-call ring in plain fields behind properties, with no checks
 * and no shared state. Every string field starts as an empty string, so reading an unset name,
 * file name or GUID gives empty text rather than null.
 */
namespace PriviZo.Functions.Rings
{
    /// <summary>
    /// 单条来电铃声属性
    /// </summary>
    public class RingNode
    {
        private string guid = string.Empty;
        private string name = string.Empty;
        private string filename = string.Empty;
        private string translatedName = string.Empty;      
        private string formatedName = string.Empty;
        private RingType ringType;
        private int fileSize;

        public string FileName
        {
            get { return filename; }
            set { filename = value; }
        }

        public string GUID
        {
            get { return guid; }
            set { guid = value; }
        }

        public string Name
        {
            get { return name; }
            set { name = value; }
        }

        public RingType NodeType
        {
            get { return ringType; }
            set { ringType = value; }
        }

        public int FileSize
        {
            get { return fileSize; }
            set { fileSize = value; }
        }

        public string TranslatedName
        {
            get { return translatedName; }
        }

        public string FormateName
        {
            get { return formatedName; }
            set { formatedName = value; }
        }

        public override string ToString()
        {
            // Returns only the formatted name, which stays empty until FormateName is set, so an
            // unformatted node shows as blank text wherever ToString is used.
            return formatedName;
        }
    }
}
