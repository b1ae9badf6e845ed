/*
 * Saves objects of any type to files with BinaryFormatter, reads them back, and lines up key/value
 * text. Neither file method lets an exception escape: Deserialize returns default(T) on any
 * failure, and Serialize returns false.
 */
using System.Data.SqlTypes;
using System.IO;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;
using System.Windows.Forms;

namespace Feedback
{
    public static class Common
    {

        public static T Deserialize<T>(string file)
        {
            // Stays default(T), which is null for reference types, if opening, reading or the cast
            // fails.
            T result = default(T);

            try
            {
                IFormatter formatter = new BinaryFormatter();
                using (Stream stream = new FileStream(file, FileMode.Open,
                  FileAccess.Read, FileShare.Read))
                {
                    result = (T)formatter.Deserialize(stream);

                }
            }
            catch
            {
            }
            return result;
        }

        public static bool Serialize<T>(string file,  T tObj)
        {
            try
            {
                IFormatter formatter = new BinaryFormatter();
                // FileMode.Create overwrites an existing file, and FileShare.None blocks other
                // access while writing.
                using (Stream stream = new FileStream(file, FileMode.Create,
                  FileAccess.Write, FileShare.None))
                {
                    formatter.Serialize(stream, tObj);
                }
                return true;
            }
            catch
            {
                return false;
            }

        }



        /// <summary>
        /// 格式化信息，用于产品类型的信息输出
        /// </summary>
        /// <param name="strKey"></param>
        /// <param name="strValue"></param>
        /// <returns></returns>
        public static string FormatInfo(string strKey, string strValue)
        {
            int intPad = 25;
            return FormatInfo(strKey, strValue, intPad);
        }

        public static string FormatInfo(string strKey, string strValue, int intPad)
        {
            // Pads to a byte width rather than a char width: PadRight gets intPad minus the byte
            // count plus the char count. For "Name" and 25 that is 25-4+4=25, which adds 21
            // spaces. A key already as wide as intPad gets no padding.
            return strKey.PadRight(intPad - Encoding.Default.GetBytes(strKey).Length + strKey.Length) + strValue + "\r\n";
        }
    }
}
