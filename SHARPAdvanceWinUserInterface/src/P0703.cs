using System;
using System.Drawing;
using System.Windows.Forms;

using SHARP.Advance.Win.Common;

namespace SHARP.Advance.Win.UserInterface
{
	/// <summary>
	/// Password entry: asks for the current site's password and returns OK only when it matches
	/// DT_PASSWORD.ADMIN_PASSWORD; a wrong one is refused and the dialog stays open.
	/// </summary>
	public class P0703 : BasePopUpForm
	{
		private TextBox txtPassword;

		public P0703()
		{
			Label label = new Label { Text = "パスワード", Location = new Point(16, 20), AutoSize = true };
			txtPassword = new TextBox { Name = "txtPassword", Location = new Point(96, 16), Size = new Size(160, 19), UseSystemPasswordChar = true };
			Controls.AddRange(new Control[] { label, txtPassword });
			ArrangeDialog("パスワードの確認", new Size(272, 96), new Point(88, 56)).Click += new EventHandler(btnOk_Click);
		}

		private void btnOk_Click(object sender, EventArgs e)
		{
			DtPasswordData data = new DtPasswordDataAccess().GetPasswordInfo(AdvanceUtil.ConvInt(AdvanceProperties.SiteId));
			if (txtPassword.Text != data.Password)
			{
				MessageBox.Show("パスワードが違います。", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				txtPassword.Focus();
				txtPassword.SelectAll();
				return;
			}
			DialogResult = DialogResult.OK;
			Close();
		}
	}
}
