/*
 * Tests three static helpers of the common library: looking up message text by ID with arguments,
 * the AdvanceUtil conversions that accept null and DBNull, and its e-mail check. The tests share
 * no state, because each one only calls static members.
 */
using System;
using SHARP.Advance.Win.Common;
using Xunit;

namespace CsTests
{
	public class CommonTests
	{
		[Theory]
		[InlineData("E003", 0)]
		[InlineData("I001", 0)]
		[InlineData("I024", 2)]
		[InlineData("I025", 1)]
		[InlineData("I027", 0)]
		[InlineData("Q005", 0)]
		[InlineData("Q028", 0)]
		[InlineData("Q030", 0)]
		[InlineData("W003", 2)]
		[InlineData("W015", 0)]
		public void EveryMessageIdResolvesWithItsArguments(string id, int argumentCount)
		{
			// The two markers are distinct, so the loop can tell which of them the message text
			// actually embeds.
			string[] arguments = { "<first>", "<second>" };
			string text = AdvanceMessageBox.GetText(id, arguments);
			Assert.False(string.IsNullOrEmpty(text));
			// A marker must appear exactly when its index is below argumentCount. For "I025" with
			// a count of 1, the first marker must be in the text and the second must not.
			for (int i = 0; i < 2; i++)
				Assert.Equal(i < argumentCount, text.Contains(arguments[i]));
		}

		[Fact]
		public void ConversionsGiveTheirDefaultsForNullAndDBNull()
		{
			DateTime fallback = new DateTime(2020, 1, 2);
			foreach (object empty in new object[] { null, DBNull.Value })
			{
				Assert.Equal(0, AdvanceUtil.ConvInt(empty));
				Assert.Equal(5, AdvanceUtil.ConvInt(empty, 5));
				Assert.Equal(string.Empty, AdvanceUtil.ConvString(empty));
				Assert.False(AdvanceUtil.ConvBoolean(empty));
				Assert.Equal(fallback, AdvanceUtil.ConvDateTime(empty, fallback));
			}
			// An empty string converts to 0 rather than failing, and both the string "12" and the
			// long 12 convert by value.
			Assert.Equal(0, AdvanceUtil.ConvInt(string.Empty));
			Assert.Equal(12, AdvanceUtil.ConvInt("12"));
			Assert.Equal(12, AdvanceUtil.ConvInt(12L));
			Assert.True(AdvanceUtil.ConvBoolean(1L));
		}

		[Fact]
		public void EmailAddressesAreChecked()
		{
			Assert.True(AdvanceUtil.IsValidEmail("info@example.co.jp"));
			Assert.False(AdvanceUtil.IsValidEmail("info@example"));
			Assert.False(AdvanceUtil.IsValidEmail("info example.com"));
			Assert.False(AdvanceUtil.IsValidEmail(string.Empty));
		}
	}
}
