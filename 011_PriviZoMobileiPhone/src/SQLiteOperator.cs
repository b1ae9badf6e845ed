#region Using Statements in  SQLiteOperator
using System;
using System.Data;
using System.Collections.Generic;
using System.Data.SQLite;
#endregion
namespace PriviZo.Mobile.iPhone
{
 public partial class SQLiteOperator
    {

        #region 公共方法
        /// <summary>
        /// 添加参数
        /// </summary>
        /// <param name="lstPara">参数集合</param>
        /// <param name="columns">数据集</param>
        /// <param name="dr">数据记录</param>
        /// <param name="conn">数据库</param>
        /// <returns>操作结果</returns>
        public static bool InsertExecuteNonQuery(List<InsertParameter> lstPara, DataColumnCollection columns, DataRow dr, SQLiteConnection conn)
        {
            // Same as the five-argument overload with null as the last argument.
            return InsertExecuteNonQuery(lstPara, columns, dr, conn, null);
        }

        /// <summary>
        /// 检测字段是否存在。如果没有，则添加字段。检测之前需手动开启事务
        /// </summary>
        /// <param name="defaultValue">默认值</param>
        /// <param name="table">操作对象</param>
        /// <param name="fieldName">字段名称</param>
        /// <param name="fieldType">字段类型</param>
        /// <returns>table</returns>
        public static DataTable CheckField(object defaultValue, DataTable table, string fieldName, Type fieldType)
        {
            // Always passes false as the final flag. A transaction must already be open before
            // calling, as the summary requires.
            return CheckField(defaultValue, table, fieldName, fieldType, false);
        }

        /// <summary>
        /// 检测字段是否存在。如果没有，则添加字段。检测之前需手动开启事务.
        /// 添加字段位置可指定-默认值尾部。
        /// </summary>
        /// <param name="table">操作对象</param>
        /// <param name="fieldName">字段名称</param>
        /// <param name="fieldType">字段类型</param>
        /// <param name="defaultIndex">默认值序号</param>
        /// <returns>data table</returns>
        public static DataTable CheckField(DataTable table, string fieldName, Type fieldType, int defaultIndex)
        {
            // Always passes true as the final flag, unlike the defaultValue overload, so the two
            // reach the same five-argument method by different paths. A transaction must already
            // be open here too.
            return CheckField(table, fieldName, fieldType, defaultIndex, true);
        }
        #endregion
    }
}
