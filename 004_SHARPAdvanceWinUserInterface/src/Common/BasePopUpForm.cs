using System.Windows.Forms;

namespace SHARP.Advance.Win.Common
{
	/// <summary>Base of the dialogs that the main window opens.</summary>
	public class BasePopUpForm : Form
	{
	}
}
