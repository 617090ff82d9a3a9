using System;
using System.Text.RegularExpressions;

namespace SHARP.Advance.Win.Common
{
	/// <summary>Conversions of database cells and input values, with defaults for null and DBNull.</summary>
	public static class AdvanceUtil
	{
		public static int ConvInt(object value)
		{
			return ConvInt(value, 0);
		}

		/// <summary>Converts to int; null, DBNull and text that is no number give defaultValue.</summary>
		public static int ConvInt(object value, int defaultValue)
		{
			if (value == null || value == DBNull.Value)
				return defaultValue;
			int result;
			if (value is string)
				return int.TryParse((string)value, out result) ? result : defaultValue;
			return Convert.ToInt32(value);
		}

		/// <summary>Converts to string; null and DBNull give an empty string.</summary>
		public static string ConvString(object value)
		{
			if (value == null || value == DBNull.Value)
				return string.Empty;
			return Convert.ToString(value);
		}

		/// <summary>Converts to bool; null and DBNull give false.</summary>
		public static bool ConvBoolean(object value)
		{
			if (value == null || value == DBNull.Value)
				return false;
			return Convert.ToBoolean(value);
		}

		/// <summary>Converts to DateTime; null, DBNull and text that is no date give defaultValue.</summary>
		public static DateTime ConvDateTime(object value, DateTime defaultValue)
		{
			if (value == null || value == DBNull.Value)
				return defaultValue;
			DateTime result;
			if (value is string)
				return DateTime.TryParse((string)value, out result) ? result : defaultValue;
			return Convert.ToDateTime(value);
		}

		/// <summary>True for an address of the form name@domain.tld.</summary>
		public static bool IsValidEmail(string address)
		{
			return address != null
				&& Regex.IsMatch(address, @"^[A-Za-z0-9_.+\-]+@[A-Za-z0-9\-]+(\.[A-Za-z0-9\-]+)+$");
		}
	}
}
