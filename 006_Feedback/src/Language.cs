/*
 * Supplies localized strings from a key=value table loaded out of the resources on the first
 * GetString call. The text is chosen by the current culture name. If that has no resource, the
 * installed UI culture decides: zh-CN, any other zh- culture, or English otherwise. Keys are
 * stored lowercased and the first occurrence wins. GetString returns an empty string for unknown
 * keys or on failure. Contains never triggers loading and matches its key exactly.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using Feedback.Properties;

namespace Feedback
{
    internal class Language
    {
        /// <summary>
        /// Null until the first GetString call. It is assigned before parsing, so a load that fails
        /// partway leaves a partly filled table.
        /// </summary>
        private static Dictionary<string, string> mcolLanguage;

        private static bool LoadLanguagePack()
        {
            bool LoadLanguagePackRet = default(bool);
            // 函数返回值。

            try
            {
                string strInput = null;
                string sKey = string.Empty;
                string sValue = string.Empty;
                int nPos = 0;
                mcolLanguage = new Dictionary<string, string>();

                // A resource named exactly as the current culture takes precedence; the fallback
                // below is keyed on the installed UI culture instead.
                string strContent = Resources.ResourceManager.GetString(CultureInfo.CurrentCulture.Name);

                if (strContent == null)
                {
                    if (CultureInfo.InstalledUICulture.Name == "zh-CN") 
                    {
                        strContent = Resources.zh_CN;
                    }
                    else if (CultureInfo.InstalledUICulture.Name.StartsWith("zh-"))
                    {
                        strContent = Resources.zh_TW;
                    }
                    else
                    {
                        strContent = Resources.en_US;
                    }
                }


                using (StringReader sr = new StringReader(strContent))
                {
                    do
                    {
                        strInput = sr.ReadLine();
                        if (strInput == null)
                        {
                            break;
                        }
                        else
                        {
                            // Removes tabs anywhere in the line, not only at its ends, after
                            // trimming spaces.
                            strInput = strInput.Trim().Replace("\t", "");
                            // Lines starting with ', ; or / are comments and are skipped, as are
                            // blank lines.
                            if ((strInput.Length == 0) || (strInput.Substring(0, 1) == "'") || (strInput.Substring(0, 1) == ";") || (strInput.Substring(0, 1) == "/"))
                            {
                                continue;
                            }
                            nPos = strInput.IndexOf('=');
                            // Skips lines without an '=' and lines starting with one, since both
                            // would give an empty key.
                            if (nPos <= 0)
                            {
                                continue;
                            }
                            sKey = strInput.Substring(0, nPos).ToLower().Trim();
                            // The value keeps any spaces after the '=', but trailing spaces were
                            // already trimmed from the whole line.
                            sValue = strInput.Substring(nPos + 1);
                            // The two-character sequence \r\n is replaced first so it becomes one
                            // CRLF rather than two; a lone \r or \n is then also turned into CRLF.
                            sValue = sValue.Replace("\\r\\n", "\r\n");
                            sValue = sValue.Replace("\\r", "\r\n");
                            sValue = sValue.Replace("\\n", "\r\n");
                            if (!mcolLanguage.ContainsKey(sKey))
                            {
                                mcolLanguage.Add(sKey, sValue);
                            }
                        }
                    }
                    while (true);
                }
                LoadLanguagePackRet = true;
            }
            catch
            {
                LoadLanguagePackRet = false;
            }

            return LoadLanguagePackRet;
        }

        /// <summary>
        /// Never loads the table, so it returns false before the first GetString call. Because keys
        /// are stored lowercased, a mixed-case key also returns false.
        /// </summary>
        internal static bool Contains(string Key)
        {
            bool ContainsRet = default(bool);
            // 函数返回值。
            ContainsRet = mcolLanguage != null && mcolLanguage.ContainsKey(Key);
            return ContainsRet;
        }

        internal static string GetString(string sKey)
        {
            string GetStringRet = default(string);
            // 函数返回值。

            string sStr = string.Empty;
            try
            {
                if (mcolLanguage == null)
                {

                    // The load result is ignored; after a failed load the dictionary exists but
                    // holds fewer or no entries.
                    LoadLanguagePack();
                }
                // A null key throws here, and the catch below turns that into an empty string.
                sKey = sKey.ToLower();
                if (mcolLanguage.ContainsKey(sKey))
                {
                    sStr = mcolLanguage[sKey];
                }
                else {
                    sStr = string.Empty;
                }
            }
            catch
            {
                sStr = "";
            }
            GetStringRet = sStr;
            return GetStringRet;
        }
    }

}
