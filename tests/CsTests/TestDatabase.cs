using System;
using System.IO;
using Mono.Data.Sqlite;

namespace CsTests
{
	/// <summary>
	/// Makes the program's database anew from the shipped schema, beside the test assembly where
	/// the connection string of App.config points, and runs seed or check SQL against it.
	/// </summary>
	public static class TestDatabase
	{
		public static string File
		{
			get { return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ais1.db"); }
		}

		public static void Create()
		{
			SqliteConnection.ClearAllPools();
			System.IO.File.Delete(File);
			Execute(System.IO.File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql")));
		}

		public static void Execute(string sql, params object[] values)
		{
			Scalar(sql, values);
		}

		/// <summary>Runs the SQL with its ? values bound by position and returns the first cell, if any.</summary>
		public static object Scalar(string sql, params object[] values)
		{
			using (SqliteConnection connection = new SqliteConnection("Data Source=" + File))
			using (SqliteCommand command = new SqliteCommand(sql, connection))
			{
				connection.Open();
				foreach (object value in values)
					command.Parameters.Add(new SqliteParameter { Value = value });
				return command.ExecuteScalar();
			}
		}
	}
}
