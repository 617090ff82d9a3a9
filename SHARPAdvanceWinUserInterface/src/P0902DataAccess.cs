/*
 * Reads, adds and deletes DT_SITE_FILE rows through OleDb commands whose positional "?" parameters
 * are bound in placeholder order. Every command fixes SERVER_LOCAL_KBN to "S". The select builds
 * its own AdvanceDataAcccessUtil, while insert and delete use one passed in. This lets a caller
 * such as P0902Logic run a delete followed by many inserts between its own BeginTrans and Commit.
 */
using System.Data;
using System.Data.OleDb;
using Dart.PowerTCP.SecureFtp;

using SHARP.Advance.Win.Common;

namespace SHARP.Advance.Win.UserInterface
{
    /// <summary>
    /// P0902 データアクセス クラス
    /// </summary>
    public class P0902DataAccess
    {
        /*--------------------------
        *  Public Functinos
        *--------------------------*/
        #region サイトファイル情報取得

        /// <summary>
        /// サイトファイル情報に取得
        /// </summary>
        /// <param name="site_id"></param>
        /// <param name="site_kbn"></param>
        /// <returns></returns>
        public DataSet SelectSiteFileInfo(int site_id, string site_kbn)
        {
            // Only rows with FOLDER_FILE_KBN "F" are selected, so the "D" rows that
            // InsertSiteFileInfo writes for directories are never returned here.
            string sql =
                    " SELECT " +
                    "  SITE_ID, " +
                    "  SITE_KBN, " +
                    "  SERVER_LOCAL_KBN, " +
                    "  SITE_FILE_ID, " +
                    "  FOLDER_FILE_KBN, " +
                    "  SYSTEM_USER_KBN, " +
                    "  NAME, " +
                    "  SERVER_FULL_PATH, " +
                    "  LOCAL_FULL_PATH, " +
                    "  FILE_SIZE, " +
                    "  LAST_UPDATE, " +
                    "  UPDATE_FLG " +
                    " FROM " +
                    "  DT_SITE_FILE " +
                    " WHERE " +
                    "  SITE_ID = ? " +
                    "  AND SITE_KBN = ? " +
                    "  AND SERVER_LOCAL_KBN = ? " +
                    "  AND FOLDER_FILE_KBN = ? ";
            // A fresh AdvanceDataAcccessUtil is created for this read and is not shared with any
            // caller's instance.
            AdvanceDataAcccessUtil dac = new AdvanceDataAcccessUtil();
            OleDbCommand cmd = new OleDbCommand(sql);
            // OleDb matches "?" placeholders by position rather than by name, so these Add calls
            // must stay in the same order as the conditions in the WHERE clause.
            cmd.Parameters.Add("SITE_ID", OleDbType.Integer).Value = site_id;
            cmd.Parameters.Add("SITE_KBN", OleDbType.Char).Value = site_kbn;
            cmd.Parameters.Add("SERVER_LOCAL_KBN", OleDbType.Char).Value = "S";
            cmd.Parameters.Add("FOLDER_FILE_KBN", OleDbType.Char).Value = "F";
            return dac.Search(cmd);
        }
        #endregion

        #region サイトファイル情報登録

        /// <summary>
        /// サイトファイル情報登録
        /// </summary>
        /// <param name="dac"></param>
        /// <param name="site_id"></param>
        /// <param name="site_kbn"></param>
        /// <param name="site_file_id"></param>
        /// <param name="site_file"></param>
        /// <returns></returns>
        public bool InsertSiteFileInfo(AdvanceDataAcccessUtil dac, int site_id, string site_kbn, int site_file_id, P0902Data site_file)
        {
            // The twelve placeholders map in order to the twelve listed columns, and the
            // parameters below are added in that same order.
            string sql =
                    " INSERT INTO " +
                    "  DT_SITE_FILE " +
                    "  ( " +
                    "  SITE_ID, " +
                    "  SITE_KBN, " +
                    "  SERVER_LOCAL_KBN, " +
                    "  SITE_FILE_ID, " +
                    "  FOLDER_FILE_KBN, " +
                    "  SYSTEM_USER_KBN, " +
                    "  NAME, " +
                    "  SERVER_FULL_PATH, " +
                    "  LOCAL_FULL_PATH, " +
                    "  FILE_SIZE, " +
                    "  LAST_UPDATE, " +
                    "  UPDATE_FLG " +
                    "  ) " +
                    "  VALUES " +
                    "  ( " +
                    "  ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ? " +
                    "  ) ";
            OleDbCommand cmd = new OleDbCommand(sql);
            cmd.Parameters.Add("SITE_ID", OleDbType.Integer).Value = site_id;
            cmd.Parameters.Add("SITE_KBN", OleDbType.Char).Value = site_kbn;
            cmd.Parameters.Add("SERVER_LOCAL_KBN", OleDbType.Char).Value = "S";
            cmd.Parameters.Add("SITE_FILE_ID", OleDbType.Integer).Value = site_file_id;
            // File and Link entries are both stored as "F"; every other entry type, Directory
            // included, is stored as "D".
            if (site_file.Type == EntryType.File || 
                site_file.Type == EntryType.Link)
            {
                cmd.Parameters.Add("FOLDER_FILE_KBN", OleDbType.Char).Value = "F";
            }
            else
            {
                cmd.Parameters.Add("FOLDER_FILE_KBN", OleDbType.Char).Value = "D";
            }
            // Every inserted row gets SYSTEM_USER_KBN "S" and UPDATE_FLG false, whatever the
            // entry.
            cmd.Parameters.Add("SYSTEM_USER_KBN", OleDbType.Char).Value = "S";
            cmd.Parameters.Add("NAME", OleDbType.VarChar).Value = site_file.Name;
            cmd.Parameters.Add("SERVER_FULL_PATH", OleDbType.VarChar).Value = site_file.ServerFullPath;
            cmd.Parameters.Add("LOCAL_FULL_PATH", OleDbType.VarChar).Value = site_file.LocalFullPath;
            cmd.Parameters.Add("FILE_SIZE", OleDbType.Integer).Value = site_file.FileSize;
            cmd.Parameters.Add("LAST_UPDATE", OleDbType.Date).Value = site_file.LastUpdate;
            cmd.Parameters.Add("UPDATE_FLG", OleDbType.Boolean).Value = false;
            
            int i_result = 0;
            try
            {
                i_result = dac.Update(cmd);
            }
            catch (System.Exception ex)
            {
                // Any failure from the update is rethrown as AdvanceException carrying only the
                // original message text.
                throw new AdvanceException(ex.Message);
            }

            // Because the count is an integer, this is true only when exactly one row was
            // affected; 0 rows gives false.
            if (i_result > 0 &&
                i_result <= 1)
            {
                return true;
            }
            return false;
        }
        #endregion

        #region サイトファイル情報削除

        /// <summary>
        /// サイトファイル情報削除
        /// </summary>
        /// <param name="dac"></param>
        /// <param name="site_id"></param>
        /// <param name="site_kbn"></param>
        /// <returns></returns>
        public bool DeleteSiteFileInfo(AdvanceDataAcccessUtil dac, int site_id, string site_kbn)
        {
            // Removes all rows of the site and area with SERVER_LOCAL_KBN "S", both "F" and "D"
            // rows, because FOLDER_FILE_KBN is not part of the condition.
            string sql =
                    " DELETE FROM " +
                    "  DT_SITE_FILE " +
                    " WHERE " +
                    "  SITE_ID = ? " +
                    "  AND SITE_KBN = ? " +
                    "  AND SERVER_LOCAL_KBN = ? ";
            OleDbCommand cmd = new OleDbCommand(sql);
            cmd.Parameters.Add("SITE_ID", OleDbType.Integer).Value = site_id;
            cmd.Parameters.Add("SITE_KBN", OleDbType.Char).Value = site_kbn;
            cmd.Parameters.Add("SERVER_LOCAL_KBN", OleDbType.Char).Value = "S";
            // True is returned whatever count comes back, so deleting an area that has no rows
            // (count 0) still reports success; a failing Update throws out of this method
            // unwrapped.
            int i_result = dac.Update(cmd);            
            return true;
        }

        #endregion

    }
}
