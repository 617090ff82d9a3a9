/*
 * Reads and updates the server settings of other-company sites in DT_SERVER, and updates the
 * mail-address and site-file tables that depend on them. Every statement is filtered by
 * AdvanceProperties.SiteId, the currently selected site, except LoadServerInfo(true), which
 * returns every site. Reads build their own AdvanceDataAcccessUtil. Writes take the caller's
 * instance and run one or more commands through it, so the caller decides how those commands are
 * grouped and completed.
 */
using System.Data;
using System.Data.OleDb;
using SHARP.Advance.Win.Common;
using SHARP.Advance.Win.DataMapping.System;

namespace SHARP.Advance.Win.UserInterface
{
	internal class S0603DataAccess
	{
	
		/// <summary>
		///他社サーバ情報管理データソースのDataAccess
		/// </summary>
		/// <remarks> 他社サーバ情報の取得、変更を行う。</remarks>

		#region Loadイベント

		/// <summary>
		/// 他社サーバ情報の取得。
		/// </summary>
		/// <param name="allFlg">true:全サイト情報の取得 false:現在選択中のサイト情報の取得</param>
		/// <returns>他社サーバ情報</returns>
		internal static DataTable LoadServerInfo(bool allFlg)
		{
			// The column order is a contract: GetServerData reads positions 0 to 13 by index, and
			// CheckSiteNameRepetition reads SITE_NAME and SITE_ID by name. Reordering or inserting
			// columns shifts every index after the change.
			string strSql = "SELECT SITE_NAME,FOLDER_NAME,FTP_ADDR,HTML_INIT_FOLDER,URL,PERL_PATH,SENDMAIL_PATH,"		// 0〜6
				+ "FTPID,PASSWD,SSL_USE,SSL_SITE_INIT_FOLDER,SSL_SITE_ADDR,MAX_CAPA_SITE,"								// 7〜12
				+ "MAIL_ADDRESS,SITE_ID "																				// 13〜14
				+ "FROM DT_SERVER ";
			// This check and the one before the parameter is added must agree, so that a
			// placeholder exists exactly when a SITE_ID value is bound.
			if(!allFlg)
			{
				 strSql += "WHERE SITE_ID = ?";
			}

			// DB接続準備
			AdvanceDataAcccessUtil	dac			= new AdvanceDataAcccessUtil();

			OleDbCommand Command = new OleDbCommand( strSql );
			if(!allFlg)
			{
				Command.Parameters.Add(new OleDbParameter("SITE_ID", AdvanceProperties.SiteId));
			}
			// データ抽出実行
			DataSet retDs = dac.Search(Command);
			return retDs.Tables[0];
		}

		#endregion
		
		#region 保存イベント

		/// <summary>
		/// サーバ情報を変更する。
		/// </summary>
		/// <param name="s0603data">他社サーバ情報Data</param>
		/// <param name="dac">システム共通：更新処理</param>
		internal static void WriteData(S0603Data s0603data, AdvanceDataAcccessUtil dac)
		{
			// OleDb binds "?" placeholders by position, not by parameter name. The Add calls below
			// must follow the SET order exactly, with SITE_ID added last for the WHERE clause.
			string strSql = "UPDATE DT_SERVER "
				+ "SET SITE_NAME = ?,FOLDER_NAME = ?,FTP_ADDR = ?,HTML_INIT_FOLDER = ?,URL = ?,"
				+ "PERL_PATH = ?,SENDMAIL_PATH = ?,FTPID = ?,PASSWD = ?,SSL_USE = ?,"
				+ "SSL_SITE_INIT_FOLDER = ?,SSL_SITE_ADDR = ?,MAX_CAPA_SITE = ?,MAIL_ADDRESS = ? "
				+ "WHERE SITE_ID = ? ";

			OleDbCommand Command = new OleDbCommand( strSql );
			Command.Parameters.Add(new OleDbParameter("SITE_NAME", s0603data.SiteName));
			Command.Parameters.Add(new OleDbParameter("FOLDER_NAME", s0603data.FolderName));
			Command.Parameters.Add(new OleDbParameter("FTP_ADDR", s0603data.FTPAddr));
			Command.Parameters.Add(new OleDbParameter("HTML_INIT_FOLDER", s0603data.HTMLInitFolder));
			Command.Parameters.Add(new OleDbParameter("URL", s0603data.URL));
			Command.Parameters.Add(new OleDbParameter("PERL_PATH", s0603data.PerlPath));
			Command.Parameters.Add(new OleDbParameter("SENDMAIL_PATH", s0603data.SendmailPath));
			Command.Parameters.Add(new OleDbParameter("FTPID", s0603data.FTPID));
			Command.Parameters.Add(new OleDbParameter("PASSWD", s0603data.PASSWD));
			Command.Parameters.Add(new OleDbParameter("SSL_USE", s0603data.SSLUse));
			Command.Parameters.Add(new OleDbParameter("SSL_SITE_INIT_FOLDER", s0603data.SSLInitFolder));
			Command.Parameters.Add(new OleDbParameter("SSL_SITE_ADDR", s0603data.SSLSiteAddr));
			Command.Parameters.Add(new OleDbParameter("MAX_CAPA_SITE", s0603data.MaxCapaSite));
			Command.Parameters.Add(new OleDbParameter("MAIL_ADDRESS", s0603data.MailAddress));
			// The row to update is chosen by the current site id, not by any field of s0603data.
			Command.Parameters.Add(new OleDbParameter("SITE_ID", AdvanceProperties.SiteId));
			
			dac.Update(Command);
		}

		#endregion

		#region メールアドレスを変更する。
		/// <summary>
		/// メールアドレスを変更する。
		/// </summary>
		/// <param name="newMailAddress">新しいのメールアドレス</param>
		/// <param name="dac">システム共通：更新処理</param>
		public static void UpdateMailAddress(string newMailAddress, AdvanceDataAcccessUtil dac)
		{
			string strSql = string.Empty;

			// The same address is written to three tables, each limited to the current site. All
			// three go through the caller's dac, and they run in the order shown.
			strSql = "UPDATE DT_ORDER_MAIL "
				+ "SET MAIL_ADDRESS = ? "
				+ "WHERE SITE_ID = ? ";

			OleDbCommand Command = new OleDbCommand( strSql );
			Command.Parameters.Add(new OleDbParameter("MAIL_ADDRESS", newMailAddress));
			Command.Parameters.Add(new OleDbParameter("SITE_ID", AdvanceProperties.SiteId));
			
			dac.Update(Command);

			strSql = "UPDATE DT_PAGE_INQUIRY "
			  + "SET RECIEVE_MAIL = ? "
			  + "WHERE SITE_ID = ? ";

			// A new command is built for each statement, so each carries only its own two
			// positional parameters.
			Command = new OleDbCommand( strSql );
			Command.Parameters.Add(new OleDbParameter("RECIEVE_MAIL", newMailAddress));
			Command.Parameters.Add(new OleDbParameter("SITE_ID", AdvanceProperties.SiteId));
			
			dac.Update(Command);

			strSql = "UPDATE DT_PAGE_ITEM_INQUIRY "
				+ "SET RECIEVE_MAIL = ? "
				+ "WHERE SITE_ID = ? ";

			Command = new OleDbCommand( strSql );
			Command.Parameters.Add(new OleDbParameter("RECIEVE_MAIL", newMailAddress));
			Command.Parameters.Add(new OleDbParameter("SITE_ID", AdvanceProperties.SiteId));
			
			dac.Update(Command);
		}
		#endregion

		#region サイトファイル情報削除
		/// <summary>
		/// SITE_FILEテーブルをクリアします
		/// </summary>
		public static void DeleteSiteFile(AdvanceDataAcccessUtil dac)
		{
			// SQL作成

			string strSql = string.Empty;

			// Only the current site's rows are deleted; rows of other sites stay in DT_SITE_FILE.
			strSql
			=	" DELETE FROM DT_SITE_FILE "
			+	" WHERE SITE_ID = ? ";

			// Sql実行
			OleDbCommand Command = new OleDbCommand( strSql );			
			Command.Parameters.Add(new OleDbParameter ("SITE_ID", AdvanceProperties.SiteId));

			dac.Update(Command);
     }	
		#endregion
	}
}
