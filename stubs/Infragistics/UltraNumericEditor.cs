// Stand-in for Infragistics.Win.UltraWinEditors.UltraNumericEditor, a commercial control that no
// package registry serves. It edits a whole number in a text box, with only the members that the
// site settings screen and its designer use: the entry stays within MinValue and MaxValue, and an
// emptied box reads as null when Nullable is set.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
	public class UltraNumericEditor : TextBox, ISupportInitialize
	{
		private object _value;
		private bool _setting;

		public object MinValue { get; set; } = int.MinValue;
		public object MaxValue { get; set; } = int.MaxValue;
		public bool Nullable { get; set; }
		public char PromptChar { get; set; }

		public event EventHandler ValueChanged;

		/// <summary>The number, or null when the box is empty and Nullable is set.</summary>
		public object Value
		{
			get { return _value; }
			set
			{
				object number = value == null || value == DBNull.Value ? null : (object)Clamp(Convert.ToInt64(value));
				if (number == null && !Nullable)
					number = Clamp(0);
				_setting = true;
				Text = number == null ? string.Empty : number.ToString();
				_setting = false;
				SetValue(number);
			}
		}

		public void BeginInit()
		{
		}

		public void EndInit()
		{
		}

		protected override void OnKeyPress(KeyPressEventArgs e)
		{
			e.Handled = !char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar)
				&& !(e.KeyChar == '-' && Convert.ToInt64(MinValue) < 0 && SelectionStart == 0);
			base.OnKeyPress(e);
		}

		protected override void OnTextChanged(EventArgs e)
		{
			base.OnTextChanged(e);
			if (_setting)
				return;
			long number;
			if (Text.Length == 0)
				Value = null;
			else if (long.TryParse(Text, out number))
			{
				int clamped = Clamp(number);
				if (clamped != number)
					Value = clamped;
				else
					SetValue(clamped);
			}
			else
				Value = _value;
		}

		private int Clamp(long number)
		{
			return (int)Math.Min(Math.Max(number, Convert.ToInt64(MinValue)), Convert.ToInt64(MaxValue));
		}

		private void SetValue(object number)
		{
			if (Equals(number, _value))
				return;
			_value = number;
			if (ValueChanged != null)
				ValueChanged(this, EventArgs.Empty);
		}
	}
}
