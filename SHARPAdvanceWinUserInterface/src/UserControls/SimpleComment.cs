/*
 * Paints an optional icon and one line of text in OnPaint. Each property setter stores its value
 * and calls Invalidate, so the control repaints, and ResizeRedraw repaints it on every resize.
 */
using System.Drawing;
using System.Windows.Forms;

namespace SHARP.Advance.Win.UserControls
{
	/// <summary>A one-line comment on a screen: an icon beside a text.</summary>
	public class SimpleComment : UserControl
	{
		/// <summary>Which side of the text the icon stands on.</summary>
		public enum IMAGE_ALIGN
		{
			Left,
			Right
		}

		private string _comment = string.Empty;
		private Font _commentFont = Control.DefaultFont;
		private Color _commentForeColor = SystemColors.ControlText;
		private IMAGE_ALIGN _iconAlign = IMAGE_ALIGN.Left;
		private Image _iconImage;

		public SimpleComment()
		{
			SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
		}

		public string Comment
		{
			get { return _comment; }
			// Null becomes an empty string, so DrawText always receives a string.
			set { _comment = value ?? string.Empty; Invalidate(); }
		}

		public Font CommentFont
		{
			get { return _commentFont; }
			set { _commentFont = value; Invalidate(); }
		}

		public Color CommentForeColor
		{
			get { return _commentForeColor; }
			set { _commentForeColor = value; Invalidate(); }
		}

		public IMAGE_ALIGN IconAlign
		{
			get { return _iconAlign; }
			set { _iconAlign = value; Invalidate(); }
		}

		public Image IconImage
		{
			get { return _iconImage; }
			set { _iconImage = value; Invalidate(); }
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			// Includes a 4-pixel gap; a 16-pixel-wide icon takes 20 pixels, so left-aligned text
			// starts at x = 20.
			int iconWidth = _iconImage == null ? 0 : _iconImage.Width + 4;
			int textLeft = _iconAlign == IMAGE_ALIGN.Left ? iconWidth : 0;
			if (_iconImage != null)
			{
				// A right-aligned icon sits flush with the right edge. Vertical centring uses
				// integer division: height 24 and icon 16 give y = 4.
				int iconLeft = _iconAlign == IMAGE_ALIGN.Left ? 0 : Width - _iconImage.Width;
				e.Graphics.DrawImage(_iconImage, iconLeft, (Height - _iconImage.Height) / 2, _iconImage.Width, _iconImage.Height);
			}
			// With width 200 and a 16-pixel icon, the text gets 180 pixels; longer text is cut off
			// with an ellipsis.
			Rectangle textArea = new Rectangle(textLeft, 0, Width - iconWidth, Height);
			TextRenderer.DrawText(e.Graphics, _comment, _commentFont, textArea, _commentForeColor,
				TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
		}
	}
}
