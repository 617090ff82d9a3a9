using System.Drawing;
using System.Windows.Forms;

namespace SHARP.Advance.Win.Common
{
	/// <summary>Base of the dialogs that the main window opens.</summary>
	public class BasePopUpForm : Form
	{
		/// <summary>
		/// Lays out a small fixed dialog with the title and client size given, and OK and Cancel
		/// buttons side by side from the point given; returns the OK button.
		/// </summary>
		protected Button ArrangeDialog(string title, Size clientSize, Point buttons)
		{
			Button ok = new Button { Name = "btnOk", Text = "OK", Location = buttons, Size = new Size(80, 27) };
			Button cancel = new Button { Name = "btnCancel", Text = "キャンセル", Location = new Point(buttons.X + 88, buttons.Y), Size = new Size(80, 27), DialogResult = DialogResult.Cancel };
			Controls.AddRange(new Control[] { ok, cancel });
			AcceptButton = ok;
			CancelButton = cancel;
			ClientSize = clientSize;
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			StartPosition = FormStartPosition.CenterParent;
			Text = title;
			return ok;
		}
	}
}
