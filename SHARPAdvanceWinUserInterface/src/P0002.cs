using System;
using System.Drawing;
using System.Windows.Forms;

using SHARP.Advance.Win.Common;

namespace SHARP.Advance.Win.UserInterface
{
	/// <summary>
	/// Mode selection: shows the edit modes "N" and "A", preselected from EditMode. OK stores the
	/// choice in EditMode and sets ModeSelectMode "0"; Cancel changes nothing.
	/// </summary>
	public class P0002 : BasePopUpForm
	{
		private RadioButton rdoNormal;
		private RadioButton rdoAdvance;

		public P0002()
		{
			rdoNormal = new RadioButton { Name = "rdoNormal", Text = "ノーマルモード", Location = new Point(24, 16), AutoSize = true };
			rdoAdvance = new RadioButton { Name = "rdoAdvance", Text = "アドバンスモード", Location = new Point(24, 44), AutoSize = true };
			Controls.AddRange(new Control[] { rdoNormal, rdoAdvance });
			ArrangeDialog("モードの選択", new Size(256, 124), new Point(72, 84)).Click += new EventHandler(btnOk_Click);
			rdoNormal.Checked = AdvanceProperties.EditMode == "N";
			rdoAdvance.Checked = !rdoNormal.Checked;
		}

		private void btnOk_Click(object sender, EventArgs e)
		{
			AdvanceProperties.EditMode = rdoNormal.Checked ? "N" : "A";
			AdvanceProperties.ModeSelectMode = "0";
			DialogResult = DialogResult.OK;
			Close();
		}
	}
}
