using System;
using System.Data.OleDb;
using System.Drawing;
using System.Windows.Forms;

using SHARP.Advance.Win.Common;

namespace SHARP.Advance.Win.UserInterface
{
	/// <summary>
	/// New site: on OK creates the site (the next SITE_ID, an empty DT_SERVER row and the rows that
	/// selecting a site reads) and makes it the current site. Cancel creates nothing.
	/// </summary>
	public class P0008 : BasePopUpForm
	{
		public P0008()
		{
			Label label = new Label { Text = "新しいサイトを作成します。\nサイトの設定はこの後の画面で行います。", Location = new Point(16, 16), Size = new Size(260, 36) };
			Controls.Add(label);
			ArrangeDialog("サイトの新規作成", new Size(288, 104), new Point(104, 64)).Click += new EventHandler(btnOk_Click);
		}

		private void btnOk_Click(object sender, EventArgs e)
		{
			try
			{
				AdvanceProperties.SiteId = CreateSite().ToString();
				DialogResult = DialogResult.OK;
				Close();
			}
			catch (Exception ex)
			{
				new Logging(GetType()).Error(ex);
				new AdvanceMessageBox().ShowUnKnownError();
			}
		}

		/// <summary>Writes the new site's rows in one transaction and returns its SITE_ID.</summary>
		private static int CreateSite()
		{
			AdvanceDataAcccessUtil dac = new AdvanceDataAcccessUtil();
			try
			{
				dac.BeginTrans();
				int siteId = AdvanceUtil.ConvInt(dac.Search(new OleDbCommand("SELECT MAX(SITE_ID) FROM DT_SERVER")).Tables[0].Rows[0][0]) + 1;
				string[] sqls =
				{
					"INSERT INTO DT_SERVER (SITE_ID, SITE_NAME, FOLDER_NAME, FTP_ADDR, HTML_INIT_FOLDER, URL, PERL_PATH, SENDMAIL_PATH, FTPID, PASSWD, SSL_USE, SSL_SITE_INIT_FOLDER, SSL_SITE_ADDR, MAX_CAPA_SITE, MAIL_ADDRESS) VALUES (?, '', '', '', '', '', '', '', '', '', ?, '', '', 0, '')",
					"INSERT INTO DT_MODE_SELECT (SITE_ID, START_MODE, NEXT_DISP_FLG) VALUES (?, 'A', ?)",
					"INSERT INTO DT_PASSWORD (SITE_ID, ADMIN_PASSWORD, LIMITING_OPERATION, COOKIE_PROCESS) VALUES (?, '', '', ?)",
					"INSERT INTO DT_LAYOUT (SITE_ID, LAYOUT_PATTERN_ID) VALUES (?, '')",
				};
				foreach (string sql in sqls)
				{
					OleDbCommand cmd = new OleDbCommand(sql);
					cmd.Parameters.Add("SITE_ID", OleDbType.Integer).Value = siteId;
					if (!sql.Contains("DT_LAYOUT"))
						cmd.Parameters.Add("FLAG", OleDbType.Boolean).Value = false;
					dac.Update(cmd);
				}
				new JobSchedule().Schedule("P0008", dac);
				return siteId;
			}
			catch
			{
				dac.Rollback();
				throw;
			}
		}
	}
}
