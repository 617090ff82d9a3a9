using System.Windows.Forms;

namespace SHARP.Advance.Win.Common
{
	/// <summary>Base of the screens shown inside the main window.</summary>
	public class BaseSubForm : Form
	{
		/// <summary>Saves the screen's edits; false when they could not be saved.</summary>
		public virtual bool SaveData()
		{
			return true;
		}
	}
}
