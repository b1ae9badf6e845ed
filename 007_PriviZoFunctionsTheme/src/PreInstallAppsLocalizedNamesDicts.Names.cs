/*
 * Fills three lookups from one table. Each lookup is keyed by the app's name and gives its display
 * name in English, Simplified Chinese or Traditional Chinese.
 */
namespace PriviZo.Functions.Theme
{
    public partial class PreInstallAppsLocalizedNamesDicts
    {
        /// <summary>
        /// The phone's built-in apps (the 17 whose icons the resources hold), by name, with their
        /// names in English, Simplified and Traditional Chinese.
        /// </summary>
        private void InitDicts()
        {
            // Each row is key, English, Simplified, Traditional. The loop reads columns 1 to 3 by
            // index, so a new app needs all four cells in that order.
            string[,] names =
            {
                { "Calculator", "Calculator", "计算器", "計算機" },
                { "Calendar", "Calendar", "日历", "行事曆" },
                { "Camera", "Camera", "相机", "相機" },
                { "Clock", "Clock", "时钟", "時鐘" },
                { "iPod", "iPod", "iPod", "iPod" },
                { "iTunes", "iTunes", "iTunes", "iTunes" },
                { "Mail", "Mail", "邮件", "郵件" },
                { "Maps", "Maps", "地图", "地圖" },
                { "Notes", "Notes", "备忘录", "備忘錄" },
                { "Phone", "Phone", "电话", "電話" },
                { "Photos", "Photos", "照片", "照片" },
                { "Safari", "Safari", "Safari", "Safari" },
                { "Settings", "Settings", "设置", "設定" },
                { "Stocks", "Stocks", "股市", "股市" },
                { "Text", "Text", "短信", "簡訊" },
                { "Weather", "Weather", "天气", "天氣" },
                { "YouTube", "YouTube", "YouTube", "YouTube" }
            };
            // The dictionaries are made new on each call, so calling InitDicts again drops
            // whatever they held.
            this.enApplicationNamesDict = new System.Collections.Generic.Dictionary<string, string>();
            this.zhApplicationNamesDict = new System.Collections.Generic.Dictionary<string, string>();
            this.twApplicationNamesDict = new System.Collections.Generic.Dictionary<string, string>();
            for (int i = 0; i < names.GetLength(0); i++)
            {
                // Indexer assignment lets a repeated key overwrite the earlier row instead of
                // throwing.
                this.enApplicationNamesDict[names[i, 0]] = names[i, 1];
                this.zhApplicationNamesDict[names[i, 0]] = names[i, 2];
                this.twApplicationNamesDict[names[i, 0]] = names[i, 3];
            }
        }
    }
}
