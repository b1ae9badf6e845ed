/*
 * Removes old news from the SQLite store and the matching files under the RssNews area, and
 * declares the delete and upload events. DeleteFilesComplete runs two passes. First it deletes the
 * files GetExsitFilePath lists, for rows that DeleteNewsInfoCore removes. Then it selects rows
 * older than oldDays in SQL and removes those rows and their files or directories.
 * DeleteNewsInfoCore archives each row into NewsInfoDel before deleting it and treats
 * StaticCheckClass.isLoading as a shared busy flag; both passes read
 * StaticCheckClass.isDeleteUncheck to decide whether collected news goes too.
 */
using System;
using System.IO;
using System.Collections;
using System.Threading;
using System.Windows.Forms;
using System.Data.SQLite;
using PriviZo.Utility;
using System.Diagnostics;
namespace PriviZo.Functions.RssNews.RssUtility
{
    #region "文件管理类"

    public class RssFileManage
    {
        public delegate void DeleteProgressHandler(int currentFile, string filename);
        public event DeleteProgressHandler DeleteProgress;

        public delegate void DeleteFinishHandler();
        public event DeleteFinishHandler DeleteFinish;

        public delegate void UploadProgressHandler(int Progress);
        public event UploadProgressHandler UploadProgress;

        public delegate void UploadFinishHandler();
        public event UploadFinishHandler UploadFinish;

        private Thread thread;
        private DeleteProgressHandler deleteProgressCallback;
        private DeleteFinishHandler deleteFinishCallback;
        private UploadProgressHandler uploadProgressCallback;
        private UploadFinishHandler uploadFinishCallback;

        // 自动删除这里而已了
        public int oldDays = 10;

        #region 删除
        /// <summary>
        /// A fixed past date; DeleteFilesComplete compares the days since it with oldDays, so the
        /// second pass runs unless oldDays exceeds that whole span.
        /// </summary>
        private System.DateTime dtLevel = new System.DateTime(1984, 4, 20);
        /// <summary>
        /// Runs on the caller's thread and reports through StaticCheckClass.ShowDeleteProgress: 0
        /// at the start, at most 99 during the first pass, and 100 at the end.
        /// </summary>
        public void DeleteFilesComplete()
        {
            RssDB DB = RssDB.Instance;            
            ndFileHelper phoneFiles = new ndFileHelper(@"RssNews");
            InitProgress();
            // A path is listed only when Exists reports it, so rows whose path is missing or is a
            // directory are left to the SQL pass below.
            ArrayList paths = this.GetExsitFilePath();
            int done = 0;
            foreach (string str in paths)
            {
                string filename = Path.GetFileName(str);
                // Maps the path back to its row; a path with no row is skipped and does not
                // advance the progress count.
                string newsbuff = @" select * from newsinfo where FullPath=@path";
                SQLiteParameter[] param = new SQLiteParameter[1];
                param[0] = new SQLiteParameter("@path", str);

                using (SQLiteDataReader sdr = DB.GetDataReader(newsbuff, param, false))
                {
                    if (sdr.Read())
                    {
                       
                        // The file goes only when the core delete returns 1; 0 (kept or failed)
                        // and 3 (busy) leave both the row and the file.
                        if(this.DeleteNewsInfoCore(Convert.ToInt32(sdr["ID"])) == 1)
                        {
                            // The listed paths are the phone's, as GetExsitFilePath found them.
                            if (phoneFiles.Exists(str))
                            {
                                phoneFiles.Delete(str);
                            }
                            else
                            {
                                phoneFiles.DeleteDirectory(str);
                            }
                        }

                        // Scales to 99 with integer division, leaving 100 for the end; four paths
                        // give 24, 49, 74, 99. An empty list never enters the loop, so Count is
                        // never zero here.
                        StaticCheckClass.ShowDeleteProgress(++done * 99 / paths.Count);

                        if ((sdr != null) && !sdr.IsClosed)
                        {
                            sdr.Close();
                        }
                    }
                }
            }
            if (DateTime.Now.Subtract(this.dtLevel).Days >= this.oldDays)
            {
                // Selects rows older than oldDays by SQLite's local clock that are uncollected, or
                // collected while the flag parameter is the string True; rows the first pass
                // deleted are no longer in NewsInfo.
                string sql = @"Select ID,Size,Summary,Source,FullPath from NewsInfo where
                        ((UpdateDate < datetime('now', 'localtime', @keptDays))
                        AND 
                        ((IsCollection=0) OR ((@deleteUncheck = 'True') AND (IsCollection=1))))";
                // @keptDays becomes a SQLite date modifier; oldDays 10 gives -10 days, so the
                // cutoff is ten days before local now.
                SQLiteParameter[] deleteParam = new SQLiteParameter[2];
                // Only news older than the kept days goes.
                deleteParam[1] = new SQLiteParameter("@keptDays", "-" + this.oldDays + " days");
                // bool.ToString yields True or False, which is what the 'True' literal in the
                // query compares against.
                deleteParam[0] = new SQLiteParameter("@deleteUncheck", StaticCheckClass.isDeleteUncheck.ToString());
                ndFileHelper IoHelper = new ndFileHelper(@"RssNews");
                // 普通删除调用
                using (SQLiteDataReader sdr = DB.GetDataReader(sql, deleteParam, false))
                {
                    if ((sdr != null) && sdr.HasRows)
                    {
                        while (sdr.Read())
                        {
                            // Each row is archived and deleted by the core routine before its path
                            // is looked at, so the row is gone even if the file removal below
                            // fails.
                            int Results = this.DeleteNewsInfoCore(Convert.ToInt32(sdr["ID"]));
                            string FullPath = (string)sdr["FullPath"];
                            try
                            {
                                // Also deletes when the result is 2 and the delete-unchecked flag is
                                // set. Result 0 (kept) and 3 (busy) leave the file in place.
                                if (Results == 1 || (Results == 2 & StaticCheckClass.isDeleteUncheck))
                                {
                                    if (IoHelper.Exists(FullPath))
                                    {
                                        IoHelper.Delete(FullPath);
                                    }
                                    else
                                    {
                                        // DeleteDirectory is the fallback when Exists says no; any
                                        // exception from either call is swallowed, and the loop
                                        // moves on to the next row.
                                        IoHelper.DeleteDirectory(FullPath);
                                    }
                                }
                                else
                                {
                                    continue;
                                }

                            }
                            catch
                            {
                                continue;
                            }
                        }
                    }
                    if ((sdr != null) && !sdr.IsClosed)
                        sdr.Close();

                }

            }
            // Subscribers receive DeleteFinish before the progress display is set to 100.
            if (this.DeleteFinish != null)
            {
                this.DeleteFinish();
            }
            StaticCheckClass.ShowDeleteProgress(100);
        }
        #endregion
        #region "删除新闻核心模块"
        /// <summary>
        /// 删除新闻核心模块
        /// </summary>
        /// <param name="pID">传入ID值</param>
        /// <returns></returns>
        public int DeleteNewsInfoCore(int pID)
        {
            // Returns 1 when the row was archived and deleted; 0 when it is kept, has no row, or
            // its delete threw; 3 when isLoading is already set.
            RssDB DB = RssDB.Instance;
            // 2 marks a row not yet cleared for deletion and is turned into 0 before any return,
            // so callers never see it.
            int Result = 2;
            if (StaticCheckClass.isLoading)
            {
                return 3;
            }

            SQLiteParameter[] param = new SQLiteParameter[1];
            string CheckSql = @"Select IsCollection from NewsInfo where ID = @ID";
            param[0] = new SQLiteParameter("@ID", pID);

            using (SQLiteDataReader sdr = DB.GetDataReader(CheckSql, param, false))
            {
                if (sdr.Read())
                {
                    // With the flag off, only uncollected rows qualify; with it on, every row
                    // found does. A collected article with the flag off stays at 2, so the call
                    // returns 0.
                    if (StaticCheckClass.isDeleteUncheck == false)
                    {
                        if (!Convert.ToBoolean(sdr["IsCollection"]))// 未收藏的新闻自动删除
                        {
                            Result = 1;
                        }
                    }
                    else
                    {
                        Result = 1;
                    }
                    if ((sdr != null) && !sdr.IsClosed)
                        sdr.Close();
                }
            }

            // This also covers an ID with no row, since the read above never changes Result then.
            if (Result == 2)
            {
                return 0;
            }

            String s;
            // Copies the full row into NewsInfoDel before the delete; if the copy throws, the
            // error is only traced and the delete still runs.
            s = @"insert into NewsInfoDel   select ID,Title,Summary,FullPath,UpdateDate, 
                    Type,CurrReaded,IsCollection,Star,NewsTag,Source,Size,d1,d2, d3, d4, d5, d6 
                    from NewsInfo where ID=@ID";
            
            try
            {
                DB.InsertDataOrDeleteToOtherTable(s, param, false);
            }
            catch (Exception e)
            {
                Trace.WriteLine(string.Concat(new object[] { "InsertDataError in RssFileManage 819:", e.Message, " Occour Time:", DateTime.Now }));
            }

            s = @"Delete from NewsInfo where ID=@ID";

            try
            {
                // Set for the length of the delete, so concurrent calls return 3 in the meantime;
                // both the success path and the catch clear it again.
                StaticCheckClass.isLoading = true;
                DB.RunSql(s, param, false);
                StaticCheckClass.isLoading = false;
            }
            catch (Exception e)
            {
                Trace.WriteLine(string.Concat(new object[] { "Delte Data Error in RssFileManage 840:", e.Message, " Occour Time:", DateTime.Now }));
                // The row stays, and so does its file.
                StaticCheckClass.isLoading = false;
                Result = 0;
            }
            return Result;
        }
        #endregion
        private ArrayList GetExsitFilePath()
        {
            ArrayList listFilePath = new ArrayList();
            RssDB DB = RssDB.Instance;
            ndFileHelper IOHelper = new ndFileHelper(@"RssNews");
            using (SQLiteDataReader sdr = DB.GetDataReader("select * from NewsInfo", null, false))
            {
                if (sdr.HasRows)
                {
                    while (sdr.Read())
                    {
                        // Keeps rows at least oldDays whole days old that are uncollected, or
                        // collected while isDeleteUncheck is set. With oldDays 10, a collected row
                        // eleven days old and the flag off is skipped.
                        if (((DateTime.Now.Subtract((DateTime)sdr["UpdateDate"]).Days >= this.oldDays) && !(bool)sdr["IsCollection"]) || (((DateTime.Now.Subtract((DateTime)sdr["UpdateDate"]).Days >= this.oldDays) && (bool)sdr["IsCollection"]) && StaticCheckClass.isDeleteUncheck))
                        {
                            string FullPath = (string)sdr["FullPath"];
                            if (IOHelper.Exists(FullPath))
                            {
                                listFilePath.Add(FullPath);
                            }
                        }
                    } 
                }
                if ((sdr != null) && !sdr.IsClosed)
                    sdr.Close();
            }
            return listFilePath;
        }

        private void InitProgress()
        {
            StaticCheckClass.ShowDeleteProgress(0);
        } 
        #region "赋值回掉函数"
        private void SetProgress(int currentFile, string filename)
        {
            if (this.DeleteProgress != null)
            {
                this.DeleteProgress(currentFile, filename);
            }
        }
        #endregion

        #region 赋值回掉函数(删除文件同步)
        /// <summary>
        /// These setters only store the callbacks; the delete and upload code here raises the
        /// events instead.
        /// </summary>
        public void DeleteFilesProgress(DeleteProgressHandler e)
        {
            this.deleteProgressCallback = e;
        }

        public void DeleteFilesFinished(DeleteFinishHandler e)
        {
            this.deleteFinishCallback = e;
        }

        public void UploadBookedNewsProgress(UploadProgressHandler e)
        {
            this.uploadProgressCallback = e;
        }

        public void UploadBookedNewsFinished(UploadFinishHandler e)
        {
            this.uploadFinishCallback = e;
        }
        #endregion
    }   
    #endregion
}
