/*
 * Builds a SQLite "insert or replace" command for one table from a comma-separated field list,
 * keeping only the fields found in the given DataColumnCollection. All the work happens once in
 * the constructor; afterwards the object only exposes the split field names, the table name, the
 * command text and the start date.
 */
#region Using Statements in InsertParameter

using System;
using System.Data;

#endregion

namespace PriviZo.Mobile.iPhone
{
    public class InsertParameter
    {
        #region 变量
        private string m_TableName = string.Empty;
        private string[] m_Fields;
        private string m_SQLCmd = string.Empty;
        private DateTime m_StartDate = DateTime.MinValue;
        #endregion

        #region 属性
        public string[] Fields
        {
            get { return this.m_Fields; }
        }

        public string TableName
        {
            get { return this.m_TableName; }
        }

        public string CommandText
        {
            get { return this.m_SQLCmd; }
        }

        public DateTime StartDate
        {
            get { return m_StartDate; }
        }
        #endregion

        #region 构造函数

        public InsertParameter(string fields, string tableName, DataColumnCollection columns)
            : this(fields, tableName, columns, DateTime.Parse("2001-01-01 08:00"))
        {

        }

        public InsertParameter(string fields, string tableName, DataColumnCollection columns, DateTime dtStart)
        {
            this.m_TableName = tableName;
            // RemoveEmptyEntries drops empty pieces but not spaces: "a,,b" gives a and b, while
            // "a, b" gives " b", which then matches no column named b.
            this.m_Fields = fields.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
            this.m_StartDate = dtStart;

            string fieldList = string.Empty;
            string paramList = string.Empty;

            // For example, fields "Id,Name,Age" with columns Id and Age give "Id,Age" and
            // "@Id,@Age", while Fields still holds all three names.
            foreach (string field in this.m_Fields)
            {
                if (columns.Contains(field))
                {
                    fieldList = fieldList + field + ",";
                    paramList = paramList + "@" + field + ",";
                }
            }
            // TrimEnd removes the loop's trailing comma. If no field matched, both lists stay
            // empty and the command becomes "insert or replace into T() values()".
            fieldList = fieldList.TrimEnd(new char[] { ',' });
            paramList = paramList.TrimEnd(new char[] { ',' });

            this.m_SQLCmd = string.Format("insert or replace into {0}({1}) values({2})", tableName, fieldList, paramList);
        }
        #endregion
    }
}
