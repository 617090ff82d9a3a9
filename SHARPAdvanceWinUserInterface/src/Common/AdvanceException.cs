using System;

namespace SHARP.Advance.Win.Common
{
	/// <summary>An error of the program's own rules or data.</summary>
	public class AdvanceException : Exception
	{
		public AdvanceException(string message) : base(message)
		{
		}
	}
}
