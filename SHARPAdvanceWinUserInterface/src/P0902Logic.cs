/*
 * Maps a TARGET_SITE mode to a site area code ("M", "T" or "B") and reads, replaces or clears that
 * area's stored file list through P0902DataAccess, for the site whose id comes from
 * AdvanceProperties.SiteId. The replacing methods open a transaction on one
 * AdvanceDataAcccessUtil, delete the old rows, insert the given lists with SITE_FILE_ID numbered
 * from 1, and commit. DelSiteFileInfo only deletes within a transaction. On any exception the
 * write methods roll back and rethrow it as AdvanceException with the original message.
 * GetSiteFileInfo turns the selected rows back into P0902Data entries.
 */
using System;
using System.IO;
using System.Data;

using Dart.PowerTCP.SecureFtp;

using SHARP.Advance.Win.Common;

namespace SHARP.Advance.Win.UserInterface
{
    /// <summary>
    /// P0902 ロジック クラス
    /// </summary>
    public class P0902Logic
    {
        
        /*-------------------------
        *  Private Value
        *-------------------------*/
        #region private 変数

        private const string SITE_KBN_MAIN = "M";
        /// <summary>
        /// Area codes stored in SITE_KBN; "M" and "T" are chosen from the TARGET_SITE mode.
        /// </summary>
        private const string SITE_KBN_TEST = "T";
        /// <summary>
        /// "B" is written only by SetSiteFileInfoBlog and cleared only by the fallback branch of
        /// DelSiteFileInfo.
        /// </summary>
        private const string SITE_KBN_BLOG = "B";
        #endregion


        /*-------------------------
        *  Constructor
        *-------------------------*/
        #region 初期化

        /// <summary>
        /// P0902 ロジック クラス オブジェクトを初期化
        /// </summary>
        public P0902Logic()
        {
        }
        #endregion


        /*-------------------------
        *  Public Functions
        *-------------------------*/
        #region サイトファイル情報取得

        /// <summary>
        /// サイトファイル情報取得
        /// </summary>
        /// <param name="mode"></param>
        /// <returns></returns>
        public P0902List GetSiteFileInfo(P0902.TARGET_SITE mode)
        {
            // MAIN_SITE and ALL_SITE read the main area ("M"), where their uploads are recorded;
            // any other mode reads the test area ("T").
            P0902DataAccess dac = new P0902DataAccess();
            P0902List rtnList = new P0902List();
            string site_kbn = string.Empty;
            if (mode == P0902.TARGET_SITE.MAIN_SITE || mode == P0902.TARGET_SITE.ALL_SITE)
            {
                site_kbn = SITE_KBN_MAIN;
            }
            else
            {
                site_kbn = SITE_KBN_TEST;
            }
            // SiteId is converted to int and combined with the chosen area; only server-side file
            // rows come back, because SelectSiteFileInfo filters on "S" and "F".
            DataSet ds = dac.SelectSiteFileInfo(AdvanceUtil.ConvInt(AdvanceProperties.SiteId), site_kbn);

            // With no rows the list stays empty and is still returned, never null.
            if (ds.Tables[0].Rows.Count > 0)
            {
                foreach (DataRow dr in ds.Tables[0].Rows)
                {
                    P0902Data data = new P0902Data();
                    data.Name = AdvanceUtil.ConvString(dr["NAME"]);
                    data.LastUpdate = AdvanceUtil.ConvDateTime(dr["LAST_UPDATE"], DateTime.MinValue);
                    data.FileSize = AdvanceUtil.ConvInt(dr["FILE_SIZE"], 0);
                    data.LocalFullPath = AdvanceUtil.ConvString(dr["LOCAL_FULL_PATH"]);
                    data.ServerFullPath = AdvanceUtil.ConvString(dr["SERVER_FULL_PATH"]);
                    // Because the select only returns "F" rows, the File branch is the one taken;
                    // entries saved as Link come back as File, since links were stored as "F" too.
                    if (AdvanceUtil.ConvString(dr["FOLDER_FILE_KBN"]) == "F")
                    {
                        data.Type = EntryType.File;
                    }
                    else
                    {
                        data.Type = EntryType.Directory;
                    }
                    rtnList.Add(data);
                }
            }

            return rtnList;
        }
        #endregion
        #region サイトファイル情報登録

        /// <summary>
        /// サイトファイル情報登録
        /// </summary>
        /// <param name="upload_html_dir"></param>
        /// <param name="upload_html_file"></param>
        /// <param name="upload_ssl_dir"></param>
        /// <param name="upload_ssl_file"></param>
        public void SetSiteFileInfo(P0902List upload_html_dir,
                                    P0902List upload_html_file,
                                    P0902List upload_ssl_dir,
                                    P0902List upload_ssl_file,
                                    P0902.TARGET_SITE mode)
        {
            P0902DataAccess dac = new P0902DataAccess();
            AdvanceDataAcccessUtil dac_util = new AdvanceDataAcccessUtil();
            try
            {
                int site_id = AdvanceUtil.ConvInt(AdvanceProperties.SiteId);
                string site_kbn = string.Empty;
                // Numbering continues across all four lists in this order. For example, 2 HTML
                // dirs, 3 HTML files, no SSL dirs and 1 SSL file get ids 1-2, 3-5 and 6.
                int site_file_id = 1;

                // The deletes and inserts below share this one transaction, so on failure the
                // rollback undoes the deletes instead of leaving the area empty.
                dac_util.BeginTrans();
                // MAIN_SITE and ALL_SITE clear both "M" and "T" rows and write the new list under
                // "M"; any other mode clears and writes only "T".
                if (mode == P0902.TARGET_SITE.MAIN_SITE ||
                    mode == P0902.TARGET_SITE.ALL_SITE)
                {
                    dac.DeleteSiteFileInfo(dac_util, site_id, SITE_KBN_MAIN);
                    dac.DeleteSiteFileInfo(dac_util, site_id, SITE_KBN_TEST);
                    site_kbn = SITE_KBN_MAIN;
                }
                else
                {
                    dac.DeleteSiteFileInfo(dac_util, site_id, SITE_KBN_TEST);
                    site_kbn = SITE_KBN_TEST;
                }
                // Each entry is passed the current id, which is then incremented, so ids stay
                // unique among the rows written in this call.
                foreach (P0902Data data in upload_html_dir)
                {
                    dac.InsertSiteFileInfo(dac_util, site_id, site_kbn, site_file_id, data);
                    site_file_id++;
                }
                foreach (P0902Data data in upload_html_file)
                {
                    dac.InsertSiteFileInfo(dac_util, site_id, site_kbn, site_file_id, data);
                    site_file_id++;
                }
                foreach (P0902Data data in upload_ssl_dir)
                {
                    dac.InsertSiteFileInfo(dac_util, site_id, site_kbn, site_file_id, data);
                    site_file_id++;
                }
                foreach (P0902Data data in upload_ssl_file)
                {
                    dac.InsertSiteFileInfo(dac_util, site_id, site_kbn, site_file_id, data);
                    site_file_id++;
                }
                dac_util.Commit();
            }
            catch (Exception ex)
            {
                // Rollback comes before the rethrow so no partial delete or insert stays; the
                // AdvanceException carries only the message text.
                dac_util.Rollback();
                throw new AdvanceException(ex.Message);
            }
        }
        /// <summary>
        /// サイトファイル情報登録 (Blog用)
        /// </summary>
        /// <param name="upload_dir"></param>
        /// <param name="upload_file"></param>
        public void SetSiteFileInfoBlog(P0902List upload_dir,
                                        P0902List upload_file)
        {
            P0902DataAccess dac = new P0902DataAccess();
            AdvanceDataAcccessUtil dac_util = new AdvanceDataAcccessUtil();
            try
            {
                int site_id = AdvanceUtil.ConvInt(AdvanceProperties.SiteId);
                string site_kbn = SITE_KBN_BLOG;
                // Numbering restarts at 1 on each call, independent of the "M" and "T" ids.
                int site_file_id = 1;

                dac_util.BeginTrans();

                // Only the "B" area is replaced; "M" and "T" rows are left as they are.
                dac.DeleteSiteFileInfo(dac_util, site_id, site_kbn);
                foreach (P0902Data data in upload_dir)
                {
                    dac.InsertSiteFileInfo(dac_util, site_id, site_kbn, site_file_id, data);
                    site_file_id++;
                }
                foreach (P0902Data data in upload_file)
                {
                    dac.InsertSiteFileInfo(dac_util, site_id, site_kbn, site_file_id, data);
                    site_file_id++;
                }
                dac_util.Commit();
            }
            catch (Exception ex)
            {
                dac_util.Rollback();
                throw new AdvanceException(ex.Message);
            }
        }
        #endregion


        /// <summary>
        /// サイトファイル情報削除
        /// </summary>
        /// <param name="mode"></param>
        public void DelSiteFileInfo(P0902.TARGET_SITE mode)
        {
            P0902DataAccess dac = new P0902DataAccess();
            AdvanceDataAcccessUtil dac_util = new AdvanceDataAcccessUtil();

            try
            {
                int site_id = AdvanceUtil.ConvInt(AdvanceProperties.SiteId);
                dac_util.BeginTrans();
                // MAIN_SITE clears "M", TEST_SITE clears "T", ALL_SITE clears both, and any other
                // mode value also clears "B".
                if (mode == P0902.TARGET_SITE.MAIN_SITE)
                {
                    dac.DeleteSiteFileInfo(dac_util, site_id, SITE_KBN_MAIN);
                }
                else if (mode == P0902.TARGET_SITE.TEST_SITE)
                {
                    dac.DeleteSiteFileInfo(dac_util, site_id, SITE_KBN_TEST);
                }
                else if (mode == P0902.TARGET_SITE.ALL_SITE)
                {
                    dac.DeleteSiteFileInfo(dac_util, site_id, SITE_KBN_MAIN);
                    dac.DeleteSiteFileInfo(dac_util, site_id, SITE_KBN_TEST);
                }
                else
                {
                    dac.DeleteSiteFileInfo(dac_util, site_id, SITE_KBN_MAIN);
                    dac.DeleteSiteFileInfo(dac_util, site_id, SITE_KBN_TEST);
                    dac.DeleteSiteFileInfo(dac_util, site_id, SITE_KBN_BLOG);
                }
                // All deletes commit together; if a later delete fails, the earlier ones are
                // rolled back in the catch.
                dac_util.Commit();
            }
            catch (Exception ex)
            {
                dac_util.Rollback();
                throw new AdvanceException(ex.Message);
            }
        }
    }
}
