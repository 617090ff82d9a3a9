/*
 * Looks up a message by id in a fixed table, fills its {0}-style placeholders with the arguments
 * through string.Format, and shows it in a MessageBox with the entry's buttons and icon. Every
 * public Show overload passes through the private three-argument Show, which defaults to the first
 * button and no arguments. An id missing from the table makes the dictionary lookup throw
 * KeyNotFoundException. GetText is static, so callers can build a message's text without showing
 * it.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace SHARP.Advance.Win.Common
{
	/// <summary>Shows the program's messages by id, with {0}-style arguments.</summary>
	public class AdvanceMessageBox
	{
		/// <summary>
		/// One table entry: the text template and the buttons and icon it is shown with.
		/// </summary>
		private class Message
		{
			public string Text;
			public MessageBoxButtons Buttons;
			public MessageBoxIcon Icon;

			public Message(string text, MessageBoxButtons buttons, MessageBoxIcon icon)
			{
				Text = text;
				Buttons = buttons;
				Icon = icon;
			}
		}

		private const string CAPTION = "ais1";

		/// <summary>
		/// Keyed by message id; in every entry here the id's first letter matches the icon: E
		/// Error, I Information, Q Question, W Warning.
		/// </summary>
		private static readonly Dictionary<string, Message> messages = new Dictionary<string, Message>
		{
			{ "E003", new Message("サーバに接続できませんでした。\nFTPアドレス、ユーザID、パスワードを確認してください。", MessageBoxButtons.OK, MessageBoxIcon.Error) },
			{ "E999", new Message("予期しないエラーが発生しました。", MessageBoxButtons.OK, MessageBoxIcon.Error) },
			{ "I001", new Message("保存しました。", MessageBoxButtons.OK, MessageBoxIcon.Information) },
			{ "I024", new Message("{0}はキャンセルされました。\nキャンセルまでに{1}されたデータはそのまま残ります。", MessageBoxButtons.OK, MessageBoxIcon.Information) },
			{ "I025", new Message("{0}はキャンセルされました。", MessageBoxButtons.OK, MessageBoxIcon.Information) },
			{ "I027", new Message("サイトを削除しました。", MessageBoxButtons.OK, MessageBoxIcon.Information) },
			{ "Q005", new Message("変更内容を保存しますか？", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) },
			{ "Q028", new Message("メールアドレスが変更されました。\nフォームの送信先メールアドレスも変更しますか？", MessageBoxButtons.YesNo, MessageBoxIcon.Question) },
			{ "Q030", new Message("選択したサイトを削除します。よろしいですか？", MessageBoxButtons.YesNo, MessageBoxIcon.Question) },
			{ "W003", new Message("{0}の入力内容が正しくありません。\n{1}", MessageBoxButtons.OK, MessageBoxIcon.Warning) },
			{ "W015", new Message("アップロードするデータがサイトの容量を超えています。", MessageBoxButtons.OK, MessageBoxIcon.Warning) },
		};

		/// <summary>The text of a message with its arguments filled in.</summary>
		public static string GetText(string messageId, params string[] replaceItems)
		{
			// Fewer arguments than placeholders throws FormatException; for example, W003 needs
			// two. Extra arguments are ignored, and texts without placeholders come back
			// unchanged.
			return string.Format(messages[messageId].Text, replaceItems);
		}

		public DialogResult Show(string messageId)
		{
			return Show(messageId, MessageBoxDefaultButton.Button1, new string[0]);
		}

		public DialogResult Show(string messageId, MessageBoxDefaultButton defaultButton)
		{
			return Show(messageId, defaultButton, new string[0]);
		}

		public DialogResult Show(string messageId, params string[] replaceItems)
		{
			return Show(messageId, MessageBoxDefaultButton.Button1, replaceItems);
		}

		private DialogResult Show(string messageId, MessageBoxDefaultButton defaultButton, string[] replaceItems)
		{
			Message message = messages[messageId];
			// The caption is CAPTION, a space and the id, for example "ais1 Q005"; the result is
			// the button pressed, such as Yes, No or Cancel for Q005.
			return MessageBox.Show(GetText(messageId, replaceItems), CAPTION + " " + messageId,
				message.Buttons, message.Icon, defaultButton);
		}

		public DialogResult ShowUnKnownError()
		{
			return Show("E999");
		}

		/// <summary>The same message; owner is the screen or process that met the error.</summary>
		public DialogResult ShowUnKnownError(object owner)
		{
			// The owner argument is not used.
			return ShowUnKnownError();
		}
	}
}
