/*
 * Holds shared photo settings as public static fields: a date-time format, photo database
 * locations, a cache directory, map and geocoding strings, address level numbers and an HTTP
 * success value. None has an initializer, so strings stay null and ints 0 until other code assigns
 * them.
 */
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

namespace PriviZo.Functions.Photos
{
	public class PhotoCommon
	{
		#region 本地相片显示配置

		#region 时间格式
		public static string ImageInfoDataTimeFormat;
		#endregion

		#region 相片数据库备份
		private static string PhotoDBName;

		public static string PhotoDBOniPhone;
		public static string PhotoDBOnPC;
		#endregion

		#region 相片缓存目录
		
		public static string LocalAlbumPathEx;
		#endregion

		#endregion

		#region 地址解析AIP使用
		public static string G_SEARCH_GEO_BY_HTTP;
		public static string G_PHYSICAL_MAP;
		public static string G_HYBRID_MAP;
		public static string G_NORMAL_MAP;
		public static string G_SATELLITE_MAP;
		public static string G_WORLD_MAP;
		public static string G_CHINA_MAP;

		public static int G_COUNTRY_LEVEL;
		public static int G_AREA_LEVEL;
		public static int G_LOCALITY_LEVEL;
		public static int G_THOROUGHFARE_LEVEL;
		#endregion

		#region 返回Http成功标识符
		public static string SuccessCodeValue;
		#endregion

		/// <summary>
		/// The constructor does nothing, because all fields are static and shared by every caller.
		/// </summary>
		public PhotoCommon()
		{
		}

	}
}
