// Stand-in for System.Data.OleDb. Mono implements no OleDb class (each throws
// NotImplementedException), and the access database engine is not to be had here. These classes,
// compiled into the program, take precedence over System.Data's (warning CS0436) and hand the
// work on to SQLite through Mono.Data.Sqlite, with ? parameters bound by position. They hold only
// the members that the program calls.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
	public enum OleDbType
	{
		Boolean,
		Char,
		Date,
		Integer,
		VarChar
	}

	public class OleDbParameter
	{
		public OleDbParameter(string name, object value)
		{
			ParameterName = name;
			Value = value;
		}

		public OleDbParameter(string name, OleDbType type)
		{
			ParameterName = name;
			OleDbType = type;
		}

		public string ParameterName { get; set; }
		public OleDbType OleDbType { get; set; }
		public object Value { get; set; }
	}

	public class OleDbParameterCollection : List<OleDbParameter>
	{
		public new OleDbParameter Add(OleDbParameter parameter)
		{
			base.Add(parameter);
			return parameter;
		}

		public OleDbParameter Add(string name, OleDbType type)
		{
			return Add(new OleDbParameter(name, type));
		}
	}

	/// <summary>A connection to the SQLite file that the Data Source of the connection string
	/// names; a relative path is taken from the program folder.</summary>
	public class OleDbConnection : IDisposable
	{
		internal readonly SqliteConnection Sqlite;

		public OleDbConnection(string connectionString)
		{
			DbConnectionStringBuilder builder = new DbConnectionStringBuilder();
			builder.ConnectionString = connectionString;
			string file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, (string)builder["Data Source"]);
			Sqlite = new SqliteConnection("Data Source=" + file + ";Default Timeout=10");
		}

		public void Open()
		{
			Sqlite.Open();
		}

		public OleDbTransaction BeginTransaction()
		{
			return new OleDbTransaction(Sqlite.BeginTransaction());
		}

		public void Dispose()
		{
			Sqlite.Dispose();
		}
	}

	public class OleDbTransaction
	{
		internal readonly SqliteTransaction Sqlite;

		internal OleDbTransaction(SqliteTransaction transaction)
		{
			Sqlite = transaction;
		}

		public void Commit()
		{
			Sqlite.Commit();
		}

		public void Rollback()
		{
			Sqlite.Rollback();
		}
	}

	public class OleDbCommand
	{
		public OleDbCommand()
			: this(string.Empty)
		{
		}

		public OleDbCommand(string commandText)
		{
			CommandText = commandText;
			Parameters = new OleDbParameterCollection();
		}

		public CommandType CommandType { get; set; }
		public string CommandText { get; set; }
		public OleDbParameterCollection Parameters { get; private set; }
		public OleDbConnection Connection { get; set; }
		public OleDbTransaction Transaction { get; set; }

		public int ExecuteNonQuery()
		{
			using (SqliteCommand command = ToSqlite())
				return command.ExecuteNonQuery();
		}

		public IDataReader ExecuteReader()
		{
			return ToSqlite().ExecuteReader(CommandBehavior.Default);
		}

		private SqliteCommand ToSqlite()
		{
			SqliteCommand command = new SqliteCommand(CommandText, Connection.Sqlite);
			if (Transaction != null)
				command.Transaction = Transaction.Sqlite;
			foreach (OleDbParameter parameter in Parameters)
				command.Parameters.Add(new SqliteParameter { Value = parameter.Value ?? DBNull.Value });
			return command;
		}
	}
}
