/*
 * Screen logic for the other-company server settings of the current site. It reads the settings
 * through S0603DataAccess into an S0603Data object, passes saves and mail or site-file updates
 * straight through with the caller's data-access object, and checks that a site name is unique
 * across all sites. It also holds two standalone helpers: one shows warning W003 and one copies a
 * directory tree recursively.
 */
using System;
using System.IO;
using System.Data;
using System.Data.OleDb;
using SHARP.Advance.Win.Common;
using SHARP.Advance.Win.DataMapping.System;

namespace SHARP.Advance.Win.UserInterface
{
	internal class S0603Logic
	{
		
		/// <summary>
		/// 他社サーバ情報管理画面ロジッククラス
		/// </summary>
		/// <remarks>他社サーバ情報を取得する処理を実装する。</remarks>

		#region サーバ情報取得

		/// <summary>
		/// 他社サーバ情報を取得する。
		/// </summary>
		/// <returns>他社サーバ情報Data</returns>
		internal static S0603Data GetServerData()
		{
			//DBからデータを取得
			DataTable tmpTable = S0603DataAccess.LoadServerInfo(false);

			//戻り値
			S0603Data s0603Data = new S0603Data();

			//戻り値にセット
			for(int i = 0;i < tmpTable.Rows.Count; i++)
			{	
				// The indexes follow the SELECT order in LoadServerInfo. Convert.ToString turns
				// DBNull into an empty string, while Convert.ToBoolean at 9 and Convert.ToInt32 at
				// 12 throw on DBNull. With several rows the last one wins, and with none a default
				// S0603Data is returned.
				s0603Data.SiteName		= Convert.ToString(tmpTable.Rows[i].ItemArray[0]);
				s0603Data.FolderName	= Convert.ToString(tmpTable.Rows[i].ItemArray[1]);
				s0603Data.FTPAddr		= Convert.ToString(tmpTable.Rows[i].ItemArray[2]);
				s0603Data.HTMLInitFolder= Convert.ToString(tmpTable.Rows[i].ItemArray[3]);
				s0603Data.URL			= Convert.ToString(tmpTable.Rows[i].ItemArray[4]);
				s0603Data.PerlPath		= Convert.ToString(tmpTable.Rows[i].ItemArray[5]);
				s0603Data.SendmailPath	= Convert.ToString(tmpTable.Rows[i].ItemArray[6]);
				s0603Data.FTPID			= Convert.ToString(tmpTable.Rows[i].ItemArray[7]);
				s0603Data.PASSWD		= Convert.ToString(tmpTable.Rows[i].ItemArray[8]);
				s0603Data.SSLUse		= Convert.ToBoolean(tmpTable.Rows[i].ItemArray[9]);
				s0603Data.SSLInitFolder = Convert.ToString(tmpTable.Rows[i].ItemArray[10]);
				s0603Data.SSLSiteAddr	= Convert.ToString(tmpTable.Rows[i].ItemArray[11]);
				s0603Data.MaxCapaSite	= Convert.ToInt32(tmpTable.Rows[i].ItemArray[12]);
				s0603Data.MailAddress	= Convert.ToString(tmpTable.Rows[i].ItemArray[13]);
			}
			return s0603Data;
		}

		#endregion
		
		#region データベースに保存

		/// <summary>
		/// 他社サーバ情報を変更する。
		/// </summary>
		/// <param name="s0603data">他社サーバ情報Data</param>
		/// <param name="dac">システム共通：更新処理</param>
		internal static void SaveData(S0603Data s0603data, AdvanceDataAcccessUtil dac)
		{
			//DBに保存			
			S0603DataAccess.WriteData(s0603data, dac);

		}

		#endregion

		#region エラーメッセージ

		/// <summary>
		/// 警告メッセージ表示
		/// </summary>
		/// <param name="replaceItem">警告メッセージ</param>
		public static void ShowWarningMessage(string[] replaceItem)
		{
			AdvanceMessageBox	box			= new AdvanceMessageBox();
			box.Show("W003",replaceItem);
		}
		
		#endregion

		#region サーバ情報取得

		/// <summary>
		/// サイト名を重複チェックする。
		/// </summary>
		/// <param name="siteName">サイト名</param>
		/// <returns>重複チェックの結果</returns>
		public static bool CheckSiteNameRepetition(string siteName)
		{
			//DBからデータを取得
			DataTable tmpTable = S0603DataAccess.LoadServerInfo(true);
			foreach(DataRow row in tmpTable.Rows)
			{
				// The check fails only when another SITE_ID already uses the name. The site's own
				// row is skipped, so resaving an unchanged name passes. For example, "Shop" held
				// by site 2 while editing site 1 returns false. The string comparison is exact and
				// case-sensitive.
				if(Convert.ToString(row["SITE_NAME"]) == siteName
				&& Convert.ToString(row["SITE_ID"]) != AdvanceProperties.SiteId)
					return false;
			}
			return true;
		}

		#endregion
		#region メールアドレス情報変更

		/// <summary>
		/// サイトのメールアドレスを変更する。
		/// </summary>
		/// <param name="newMailAddress">新しいメールアドレス</param>
		public static void UpdateMailAddress(string newMailAddress, AdvanceDataAcccessUtil dac)
		{
			S0603DataAccess.UpdateMailAddress(newMailAddress, dac);
		}
		#endregion

		#region サイトファイル情報削除
		/// <summary>
		/// SITE_FILEテーブルをクリアします
		/// </summary>
		public static void DeleteSiteFile(AdvanceDataAcccessUtil dac)
		{
			S0603DataAccess.DeleteSiteFile(dac);
		}
		#endregion

		#region ディレクトリ情報取得
		/// <summary>
		/// ディレクトリをコピーします。
		/// </summary>
		/// <param name="sourceDirName">コピー元ディレクトリ</param>
		/// <param name="destDirName">コピー先ディレクトリ</param>
		public static void CopyDirectory(string sourceDirName, string destDirName)
		{
			// Attributes are copied from the source only when the destination is newly created. An
			// existing destination keeps its own attributes.
			if (!Directory.Exists(destDirName))
			{
				Directory.CreateDirectory(destDirName);
				File.SetAttributes(destDirName, File.GetAttributes(sourceDirName));
			}
			// A trailing separator lets later paths be built by plain concatenation. For example,
			// "C:\out" becomes "C:\out\", and adding "a.txt" gives "C:\out\a.txt".
			if (destDirName[destDirName.Length - 1] != Path.DirectorySeparatorChar)
			{
				destDirName = destDirName + Path.DirectorySeparatorChar;
			}
			string[] files = Directory.GetFiles(sourceDirName);

			foreach (string file in files)
			{
				// The last argument true overwrites existing files of the same name in the
				// destination.
				File.Copy(file, destDirName + Path.GetFileName(file), true);
			}
			string[] dirs = Directory.GetDirectories(sourceDirName);
			foreach (string dir in dirs)
			{
				// Each subdirectory is copied depth-first under the same name. Its own destination
				// folder is created on entry.
				CopyDirectory(dir, destDirName + Path.GetFileName(dir));
			}
		}
		#endregion
	}
}
