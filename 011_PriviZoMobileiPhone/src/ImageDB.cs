/*
 * Keeps contact photo storage behind one SQLite connection, ImgConn, and holds the SQL for two
 * layouts. One is a single ABImage table. The other is ABFullSizeImage (unique on record_id, with
 * no format or crop_height column) together with ABThumbnailImage (unique on record_id and
 * format). Each creation script drops its tables and indexes first, so running it deletes every
 * stored image. Most SQL constants are composite format strings with numbered slots such as {0},
 * and Isios4ImageDBSql tells the two layouts apart. The public methods each hand ImgConn to a
 * fuller overload, and State reports m_state.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Drawing;
using System.Collections;
namespace PriviZo.Mobile.iPhone
{
    public sealed partial class ImageDB : IDisposable
    {
        /// <summary>
        /// The field is internal, so other classes in this assembly can reach the same connection
        /// directly.
        /// </summary>
        internal SQLiteConnection ImgConn;

        #region
        /// <summary>
        /// 1.x
        /// </summary>
        private const string CreateDBSql1X = @"DROP TABLE IF EXISTS [ABImage];
                                        Create TABLE [ABImage](
                                        [record_id] INTEGER,
                                        [format] INTEGER,
                                        [crop_x] INTEGER,
                                        [crop_y] INTEGER,
                                        [crop_width] INTEGER,
                                        [crop_height] INTEGER,
                                        [data] TEXT                                          
                                        );";
        /// <summary>
        /// 2.x and 3.x
        /// </summary>
        private const string CreateDBSql2X = @"DROP TABLE IF EXISTS [ABImage];
										CREATE TABLE [ABImage](
                                        [record_id] INTEGER,
                                        [format] INTEGER,
                                        [crop_x] INTEGER,
                                        [crop_y] INTEGER,
                                        [crop_width] INTEGER,
                                        [crop_height] INTEGER,
                                        [data] TEXT                                          
                                        )";
        /// <summary>
        /// 4.x
        /// </summary>
        private const string CreateDBSql4x =
            @"DROP TABLE IF EXISTS [ABFullSizeImage];
                                        CREATE TABLE [ABFullSizeImage] (
                                        [ROWID] INTEGER PRIMARY KEY, 
                                        [record_id] INTEGER, 
                                        [crop_x] INTEGER, 
                                        [crop_y] INTEGER, 
                                        [crop_width] INTEGER, 
                                        [data] BLOB);
                                     
                                        DROP INDEX IF EXISTS [ABFullSizeImageRecordIDIndex];
                                        CREATE UNIQUE INDEX ABFullSizeImageRecordIDIndex ON ABFullSizeImage([record_id]);

                                        DROP TABLE IF EXISTS [ABThumbnailImage];
                                        CREATE TABLE [ABThumbnailImage] (
                                        [ROWID] INTEGER PRIMARY KEY, 
                                        [record_id] INTEGER, 
                                        [format] INTEGER, 
                                        [data] BLOB);

                                        DROP INDEX IF EXISTS [ABImageRecordIDFormatIndex];
                                        CREATE UNIQUE INDEX ABImageRecordIDFormatIndex ON ABThumbnailImage(record_id, format)";
        /// <summary>
        /// Copies the matching ABImage rows into a temp table whose name includes {0}, reads them
        /// back and then drops the table. {0} must be text that is valid inside a table name; {1}
        /// is the record_id and {2} the format.
        /// </summary>
        [Obsolete("该sql已经废弃,暂时保留供参考")]
        private const string SelectOneSql = @"
										DROP TABLE IF EXISTS [ABImage_{0}];
                                        Create TEMP TABLE [ABImage_{0}](
                                        [record_id] INTEGER,
                                        [format] INTEGER,
                                        [crop_x] INTEGER,
                                        [crop_y] INTEGER,
                                        [crop_width] INTEGER,
                                        [crop_height] INTEGER,
                                        [data] blob                                          
                                        );
                                        Insert Into [ABImage_{0}] ([record_id],[format],[crop_x],[crop_y],[crop_width],[crop_height],[data]) 
                                         Select [record_id],[format],[crop_x],[crop_y],[crop_width],[crop_height],[data] From [ABImage] Where                                                 record_id={1} and format={2};
                                        select [format],[crop_x],[crop_y],[crop_width],[crop_height],[data] From [ABImage_{0}];
                                        DROP TABLE [ABImage_{0}];
										";
        /// <summary>
        /// {0} is the record_id and {1} the format. ABImage has no unique index, so in principle
        /// several rows can match.
        /// </summary>
        private const string SelectOnePersonPhotoSql =
            @" Select [format],[crop_x],[crop_y],[crop_width],
                                                    [crop_height],[data] From [ABImage] Where record_id={0} and format={1}";

        /// <summary>
        /// Reads the full-size image of contact {0}; the unique index on record_id allows at most
        /// one row.
        /// </summary>
        private const string SelectPersonSourcePhotoSql4x =
@"SELECT 
                                                  [crop_x] , 
                                                  [crop_y] , 
                                                  [crop_width] , 
                                                  [data] 
                                                FROM 
                                                  [ABFullSizeImage] 
                                                WHERE 
                                                  record_id = {0} ;";
        /// <summary>
        /// Looks up a thumbnail by exact format with no fallback, unlike
        /// SelectPersonThumbPhotoSqlIos4.
        /// </summary>
        [Obsolete("由于不兼容iPhone4 获取,暂时废弃2010年8月27日18:18:33")]
        private const string SelectPersonThumbPhotoSql4x =
@"SELECT 
                                                      [data] 
                                                    FROM 
                                                      [ABThumbnailImage] 
                                                    WHERE 
                                                      record_id = {0} AND format = {1} ;";

        /// <summary>
        /// Chooses the thumbnail format with a fallback. If contact {0} has a row of format {1}
        /// with non-null data, that format is used; otherwise a request for format 1 falls back to
        /// format 4, and any other format stays as asked. Example: record 7 asking for format 1
        /// with no usable format-1 row returns the format-4 data, if present; asking for format 2
        /// with no row returns nothing. NOTNULL is SQLite's shorthand for IS NOT NULL.
        /// </summary>
        private const string SelectPersonThumbPhotoSqlIos4 =
@"
                                                    SELECT 
                                                      data 
                                                    FROM 
                                                      abthumbnailimage 
                                                    WHERE 
                                                      record_id = {0} AND format = CASE 
                                                        WHEN EXISTS 
                                                          ( 
                                                            SELECT 
                                                              1 
                                                            FROM 
                                                              abthumbnailimage 
                                                            WHERE 
                                                              format = {1} AND data NOTNULL AND record_id = {0} 
                                                          ) THEN {1} 
                                                        ELSE CASE 
                                                          WHEN {1} = 1 THEN 4 
                                                          ELSE {1} 
                                                        END 
                                                      END ;";

        [Obsolete("该sql已经废弃,暂时保留供参考")]
        private const string UpdateContactImgSql = @"
										DROP TABLE IF EXISTS [ABImage_{0}];
                                        Create TEMP TABLE [ABImage_{0}](
                                        [record_id] INTEGER,
                                        [format] INTEGER,
                                        [crop_x] INTEGER,
                                        [crop_y] INTEGER,
                                        [crop_width] INTEGER,
                                        [crop_height] INTEGER,
                                        [data] blob                                          
                                        );
                                        Insert Into [ABImage_{0}] ([record_id],[format],[crop_x],[crop_y],[crop_width],[crop_height],[data]) values(@record_id,{2},{3},{4},{5},{6},{7});
                                        Delete From ABImage Where record_id={1} and format = {2};

                                        Insert Into ABImage ([record_id],[format],[crop_x],[crop_y],[crop_width],[crop_height],[data])
                                        Select [record_id],[format],[crop_x],[crop_y],[crop_width],[crop_height],[data] From [ABImage_{0}];
                                        DROP TABLE [ABImage_{0}];
										";
        /// <summary>
        /// Deleting before inserting keeps one row per record_id and format, because ABImage has no
        /// unique index to stop duplicates. The slots are placed straight into the SQL text, so
        /// every value must already be valid SQL literal text.
        /// </summary>
        private const string UpdateContactPhotoSql = @"Delete From ABImage Where record_id={0} and format = {1};
                                               Insert Into ABImage([record_id],[format],[crop_x],[crop_y],[crop_width],[crop_height],[data])
                                             Values( {0},{1},{2},{3},{4},{5},{6});";

        /// <summary>
        /// Deleting the contact's row first lets the insert succeed under the unique index on
        /// record_id. A plain insert for a contact that already has an image would fail with a
        /// constraint error.
        /// </summary>
        private const string UpdateContactSourcePhotoSql4x = 
@"DELETE FROM [ABFullSizeImage] 
                                                        WHERE 
                                                          record_id = {0} ;
                                                        INSERT INTO [ABFullSizeImage] 
                                                          ( 
                                                            [record_id] , 
                                                            [crop_x] , 
                                                            [crop_y] , 
                                                            [crop_width] , 
                                                            [data] 
                                                          ) 
                                                        VALUES 
                                                          ( 
                                                            {0} , 
                                                            {1} , 
                                                            {2} , 
                                                            {3} , 
                                                            {4}
                                                          ) ;";
        /// <summary>
        /// Follows the same delete-then-insert pattern, scoped to one (record_id, format) pair to
        /// match the thumbnail table's unique index.
        /// </summary>
        private const string UpdateContactThumbPhotoSql4x = 
@"DELETE FROM ABThumbnailImage 
                                                    WHERE 
                                                      record_id = {0} AND format = {1} ;
                                                    INSERT INTO ABThumbnailImage 
                                                      ( 
                                                        [record_id] , 
                                                        [format] , 
                                                        [data] 
                                                      ) 
                                                    VALUES 
                                                      ( 
                                                        {0} , 
                                                        {1} , 
                                                        {2}
                                                      ) ;";

        /// <summary>
        /// Removes every format of contact {0} from ABImage; the 4x form clears both the full-size
        /// and the thumbnail rows.
        /// </summary>
        private const string DeleteContactImgSql = @"Delete From ABImage Where record_id={0};";
        private const string DeleteContactImgSql4x =
            @"Delete From  ABFullSizeImage Where record_id={0};
                                               Delete From  ABThumbnailImage Where record_id={0};";
        /// <summary>
        /// Returns all ABImage rows of format {1}, staged through a temp table whose name includes
        /// {0}. The result includes record_id, so rows can be keyed by contact.
        /// </summary>
        private const string SelectAllSql = @"
										DROP TABLE IF EXISTS [ABImage_{0}];
                                        Create TEMP TABLE [ABImage_{0}](
                                        [record_id] INTEGER,
                                        [format] INTEGER,
                                        [crop_x] INTEGER,
                                        [crop_y] INTEGER,
                                        [crop_width] INTEGER,
                                        [crop_height] INTEGER,
                                        [data] blob                                          
                                        );
                                        Insert Into [ABImage_{0}] ([record_id],[format],[crop_x],[crop_y],[crop_width],[crop_height],[data]) 
                                         Select [record_id],[format],[crop_x],[crop_y],[crop_width],[crop_height],[data] From [ABImage] Where format={1};
                                        select [record_id],[format],[crop_x],[crop_y],[crop_width],[crop_height],[data] From [ABImage_{0}];
										DROP TABLE [ABImage_{0}];
										";

        /// <summary>
        /// Returns one row when an ABThumbnailImage table exists, which only the two-table layout
        /// creates, and no rows for the single-table layout.
        /// </summary>
        private const string Isios4ImageDBSql = @"
                                    SELECT 
                                      name
                                    FROM 
                                      sqlite_master 
                                    WHERE 
                                      type = 'table' and name='ABThumbnailImage';";
        #endregion
        private Dictionary<PhotoFormats, string> formatsDic;

        private DBStates m_state;

        /// <summary>
        /// 获取当前图片库状态（不包括缩略图）
        /// </summary>
        public DBStates State
        {
            get
            {
                return m_state;
            }
        }


        /// <summary>
        /// 创建图片数据库
        /// </summary>
        /// <param name="iphoneVersion"></param>
        /// <returns></returns>
        public bool CreateImageDB(string iphoneVersion)
        {
            // Each public method below passes ImgConn to the overload that takes a connection, so
            // all of them use this object's database.
            return CreateImageDB(ImgConn,iphoneVersion);
        }

        /// <summary>
        /// 获取指定联系人的头像
        /// </summary>
        /// <param name="record_id">联系人唯一标记</param>
        /// <param name="type">头像类型</param>
        /// <returns>指定联系人的头像</returns>
        public Photo GetPhoto(int record_id, PhotoFormats type)
        {
            return GetPhoto(record_id,type,ImgConn);
        }

        /// <summary>
        /// 修改指定联系人的头像信息
        /// </summary>
        /// <param name="record_id">联系人唯一标记</param>
        /// <param name="srcImg">头像图片信息</param>
        /// <returns>true表示修改成功，否则失败</returns>
        public bool UpdatePhoto(int record_id, Photo srcImg)
        {
            return UpdatePhoto(record_id,srcImg,ImgConn);
        }



        /// <summary>
        /// 删除指定联系人的头像信息
        /// </summary>
        /// <param name="record_id">联系人唯一标记</param>
        /// <returns>true表示删除成功，否则失败</returns>
        public bool DeletePhoto(int record_id)
        {
            return DeletePhoto(record_id,ImgConn);
        }

        /// <summary>
        /// 获取头像库中所有指定场景的头像信息
        /// </summary>
        /// <param name="type">场景</param>
        /// <returns>图片集合，键为对应联系人的record_id，值为指定场景的头像图片</returns>
        public SortedList<int, Image> GetAllImg(PhotoFormats type)
        {
            // The result is a SortedList keyed by record_id, so images come back in ascending
            // contact id order.
            return GetAllImg(type,ImgConn); 
        }

    }
}
