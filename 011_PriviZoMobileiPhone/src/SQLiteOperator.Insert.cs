using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;

namespace PriviZo.Mobile.iPhone
{
    public partial class SQLiteOperator
    {
        /// <summary>
        /// Runs each insert of the list with the row's values of its fields; a date goes in as the
        /// seconds since the insert's start date, as the phone keeps it.
        /// </summary>
        public static bool InsertExecuteNonQuery(List<InsertParameter> lstPara, DataColumnCollection columns, DataRow dr, SQLiteConnection conn, SQLiteTransaction tran)
        {
            foreach (InsertParameter para in lstPara)
            {
                using (SQLiteCommand cmd = new SQLiteCommand(para.CommandText, conn, tran))
                {
                    foreach (string field in para.Fields)
                    {
                        if (!columns.Contains(field)) continue;
                        object value = dr[field];
                        if (value is DateTime) value = ((DateTime)value - para.StartDate).TotalSeconds;
                        cmd.Parameters.AddWithValue("@" + field, value);
                    }
                    if (cmd.ExecuteNonQuery() <= 0) return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Gives the table the field where it lacks it, each row taking the default: the value, or
        /// where fromColumn says so, the value of the row's column at that index.
        /// </summary>
        private static DataTable CheckField(object defaultValue, DataTable table, string fieldName, Type fieldType, bool fromColumn)
        {
            if (table.Columns.Contains(fieldName)) return table;
            table.Columns.Add(fieldName, fieldType);
            foreach (DataRow row in table.Rows)
            {
                object value = fromColumn ? row[(int)defaultValue] : defaultValue;
                row[fieldName] = value == null || value is DBNull ? DBNull.Value : Convert.ChangeType(value, fieldType);
            }
            return table;
        }

        private static DataTable CheckField(DataTable table, string fieldName, Type fieldType, int defaultIndex, bool fromColumn)
        {
            return CheckField(defaultIndex, table, fieldName, fieldType, fromColumn);
        }
    }
}
