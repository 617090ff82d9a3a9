/*
 * Drives site selection: it fills the site list box, turns a chosen site into AdvanceProperties
 * values before walking the mode and password dialogs, and removes a site's folders and rows.
 * SelectedSite sets SiteId before reading DT_LAYOUT, because that query takes the site from the
 * property. SiteFolderDelete works on disk alone. SiteDataDelete runs its DELETEs through an
 * AdvanceDataAcccessUtil the caller supplies, so the caller owns the transaction.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Windows.Forms;

using SHARP.Advance.Win.Common;

namespace SHARP.Advance.Win.UserInterface
{
	public class P0001Logic
	{
		/// <summary>Site select mode</summary>
		private string _siteSelectMode;
		
		/// <summary>Site select mode</summary>
		public string SiteSelectMode
		{
			get { return this._siteSelectMode; }
		}

		/// <summary>Split char</summary>
		char[] lineSeparators = new char[] { '\n' };

		///<summary>Site folder name</summary>
		static readonly string siteFolder = "site" + System.IO.Path.DirectorySeparatorChar;

		/// <summary>
		/// Both folder prefixes end in the platform separator, so appending a folder name gives
		/// paths like site\abc or backup\abc.
		/// </summary>
		private static readonly string backupFolder = "backup" + System.IO.Path.DirectorySeparatorChar;

		/// <summary>Constructor</summary>
		public P0001Logic()
		{
			this._siteSelectMode = AdvanceProperties.SiteSelectMode;
		}
		
		/// <summary>ListBox initialization</summary>
		/// <param name="lb">Listbox</param>
		public void InitListBox( ListBox lb )
		{
			//Data access object create
			DtSiteSaveDataAccess dac = new DtSiteSaveDataAccess();

			//List data get
			ArrayList list = dac.GetSiteList();

			// DataSource is cleared first because a bound ListBox rejects changes to Items; the
			// member names are set before the new list is attached.
			lb.DataSource = null;
			lb.Items.Clear();

			//Display Member path
			lb.DisplayMember = "SiteSaveName";

			//Site ID
			lb.ValueMember = "SiteId";

			//Source data
			lb.DataSource = list;
			// Leaves nothing selected, so SelectedValue stays null until the user picks a site.
			lb.SelectedIndex = -1;
		}
		
		/// <summary>Next screen open by parameter setting.</summary>
		/// <param name="siteId">Site ID</param>
		/// <param name="siteSaveName">SiteSaveName</param>
		/// <param name="form">form</param>
		/// <returns>確認FLG</returns>
		public bool SelectedSite( int siteId, string siteSaveName, P0001 form )
		{
			DialogResult result;

			//Create data access
			DtSiteSaveDataAccess dssda = new DtSiteSaveDataAccess();
			DtModeSelectDataAccess dmsda = new DtModeSelectDataAccess();

			//Set site properties
			AdvanceProperties.SiteId = siteId.ToString();

			AdvanceProperties.SiteSaveName = siteSaveName;

			// These site properties stay set even when SelectedSite later returns false.
			AdvanceProperties.SiteFolderName = dssda.GetSiteFolderName(siteId);

			// This must follow the SiteId assignment, since GetLayoutPatternId reads
			// AdvanceProperties.SiteId.
			AdvanceProperties.PatternId = DtLayoutDataAccess.GetLayoutPatternId();

			//Get Mode Select Data
			ModeSelectInfoData _ModeSelectInfoData = dmsda.GetModeSelectInfo(siteId);

			//Get Password Data
			DtPasswordDataAccess _DtPasswordDataAccess = new DtPasswordDataAccess();
			DtPasswordData _data = _DtPasswordDataAccess.GetPasswordInfo(siteId);

			//Check Limiting
			if (_data.LimitingOperation.Equals("S"))
			{
				//Password confirm.
				result = OpenP0703( form );
				// With LimitingOperation "S", any result but OK from the password dialog ends the
				// selection before any mode handling.
				if (result != DialogResult.OK)
					return false;
			}

			//仕様:007_007
			if (_ModeSelectInfoData.NextDispFlg)
			{
				//Start mode setting
				if (_ModeSelectInfoData.StartMode.Equals("N"))
				{
					// StartMode "N" gives edit mode "N"; any other value, even an empty one, gives
					// "A".
					AdvanceProperties.EditMode = "N";
				}
				else
				{
					AdvanceProperties.EditMode = "A";
				}

				//Limiting Check
				if ( AdvanceProperties.EditMode.Equals("A") && _data.LimitingOperation.Equals("A"))
				{
					//Password confirm.
					result = OpenP0703( form );
					// P0703 opens only for edit mode "A" with LimitingOperation "A", and its OK
					// result becomes the return value.
					if (result == DialogResult.OK)
						return true;
					else
						return false;
				}
				else
				{
					return true;
				}
			}
			// NextDispFlg = false
			else
			{
				if ( _ModeSelectInfoData.StartMode.Equals("N") )
				{
					AdvanceProperties.EditMode = "N";
				}
				else
				{
					AdvanceProperties.EditMode = "A";
				}

				//Open sentaku men.
				result = OpenP0002( form );
				// Any result but OK from P0002 returns false, with EditMode already set.
				if ( result == DialogResult.OK)
				{
					// ModeSelectMode is read after P0002 closes, and only "0" leads to the
					// password check. Example: StartMode "X", LimitingOperation "A" and
					// ModeSelectMode "0" set EditMode "A" and open P0703.
					if ( AdvanceProperties.ModeSelectMode.Equals("0") )
					{
						//Limiting Check
						if ( AdvanceProperties.EditMode.Equals("A") && _data.LimitingOperation.Equals("A"))
						{
							//Password confirm.
							result = OpenP0703( form );
							if (result == DialogResult.OK)
								return true;
							else
								return false;
						}
						else
						{
							return true;
						}
					}
					//Other mode select
					else
					{
						return true;
					}
				}
				else
				{
					return false;
				}
			}

		}

		/// <summary>Open Shisei-mensho menu</summary>
		public DialogResult OpenP0008( P0001 form )
		{
			P0008 p = new P0008();
			return p.ShowDialog( form.Owner );
		}

		/// <summary>OpenP0703</summary>
		/// <param name="form">form</param>
		private DialogResult OpenP0703( P0001 form )
		{
			// Each password prompt starts with IsPasswordSettingMode set to false.
			AdvanceProperties.IsPasswordSettingMode = false;
			P0703 p = new P0703();
			return p.ShowDialog( form.Owner );
		}
		/// <summary>OpenP0002</summary>
		/// <param name="form">form</param>
		private DialogResult OpenP0002( P0001 form )
		{
			P0002 p2 = new P0002();
			return p2.ShowDialog( form.Owner );
		}

		/// <summary>選択したデータを削除する</summary>
		/// <param name="siteId">Site ID</param>
		/// <param name="dac">traction</param>
		public void SiteDataDelete(int siteId, AdvanceDataAcccessUtil dac)
		{
			SiteDeleteDataAccess _SiteDeleteDataAccess = new SiteDeleteDataAccess();
			
			// The resource holds one table name per line. Each line becomes one DELETE filtered on
			// SITE_ID, all run through the caller's dac.
			string delTables = global::SHARP.Advance.Win.UserInterface.Properties.Resources.DELETE_TABLE_NAME;
			string[] delTableList = delTables.Split(lineSeparators);
			
			_SiteDeleteDataAccess.DeleteSiteData(delTableList, siteId, dac);
		}


		/// <summary>Delete site and backup folders</summary>
		/// <param name="siteId">Site ID</param>
		public void SiteFolderDelete(int siteId)
		{
			SiteDeleteDataAccess _SiteDeleteDataAccess = new SiteDeleteDataAccess();
			
			string folder = _SiteDeleteDataAccess.GetDeleteFolder(siteId);
			// An empty or null folder name skips file deletion entirely.
			if (folder != string.Empty && folder != null)
			{
				// The root is AppPath up to the first "sys": root\sys\bin gives root\, so the
				// targets are root\site\<folder> and root\backup\<folder>. If AppPath has no
				// "sys", IndexOf gives -1 and Substring throws.
				string appPath = AdvanceProperties.AppPath.Substring(0, AdvanceProperties.AppPath.IndexOf("sys"));
				string DelSiteRoot = appPath + siteFolder + _SiteDeleteDataAccess.GetDeleteFolder(siteId);
				string DelBackUpRoot = appPath + backupFolder + _SiteDeleteDataAccess.GetDeleteFolder(siteId);

				DeleteDirectory(DelSiteRoot);
				DeleteDirectory(DelBackUpRoot);
			}
		}


		/// <summary>フォルダを再帰的に削除</summary>
		/// <param name="dir">フォルダ</param>
		private void DeleteDirectory( string dir )
		{
			// A missing folder is skipped, so a site with only one of the two folders still has
			// that one removed.
			if (!System.IO.Directory.Exists( dir ) )
				return;
			 
			// Read-only flags are cleared across the whole tree first, because a recursive Delete
			// fails on read-only files.
			System.IO.DirectoryInfo di = new System.IO.DirectoryInfo( dir );

			//フォルダ以下のすべてのフォルダ、ファイルの属性を削除
			RemoveReadonlyAttribute(di);
			
			//フォルダを根こそぎ削除
			di.Delete(true);
		}

		/// <summary>フォルダ以下のすべてのフォルダ、ファイルの属性を削除</summary>
		/// <param name="dirInfo">DirectoryInfoオブジェクト</param>
		private void RemoveReadonlyAttribute(System.IO.DirectoryInfo dirInfo)
		{
			//基のフォルダが読み取り属性ならば、読み取り属性を削除する
			if ((dirInfo.Attributes & System.IO.FileAttributes.ReadOnly)
				== System.IO.FileAttributes.ReadOnly)
			{
				// Setting Normal replaces every attribute, so flags such as Hidden are dropped
				// too.
				dirInfo.Attributes = System.IO.FileAttributes.Normal;
			}
			
			//フォルダ内のすべてのファイルの属性を削除
			System.IO.FileInfo[] fis = dirInfo.GetFiles();
			foreach (System.IO.FileInfo fi in fis)
			{
				if ((fi.Attributes & System.IO.FileAttributes.ReadOnly)
					== System.IO.FileAttributes.ReadOnly)
				{
					fi.Attributes = System.IO.FileAttributes.Normal;
				}
			}
			
			//サブフォルダの取得
			System.IO.DirectoryInfo[] dis = dirInfo.GetDirectories();
			foreach (System.IO.DirectoryInfo di in dis)
			{
				//再帰を使って、サブフォルダ以下のすべてのフォルダ、ファイルの属性を削除
				RemoveReadonlyAttribute(di);
			}
		}
	}
}
