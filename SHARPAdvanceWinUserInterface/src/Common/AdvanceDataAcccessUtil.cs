using System;
using System.Configuration;
using System.Data;
using System.Data.OleDb;

namespace SHARP.Advance.Win.Common
{
	/// <summary>
	/// Runs the screens' SQL against the program's database. A command runs in the open
	/// transaction when there is one, otherwise on a connection of its own.
	/// </summary>
	public class AdvanceDataAcccessUtil
	{
		/// <summary>Name of the connection string in the program's .config file.</summary>
		public const string CONNECTION_NAME = "ais1";

		private OleDbConnection _connection;
		private OleDbTransaction _transaction;

		/// <summary>Runs a SELECT and returns its rows as the first table of a DataSet.</summary>
		public DataSet Search(OleDbCommand command)
		{
			DataSet ds = new DataSet();
			DataTable table = new DataTable();
			Execute(command, delegate { using (IDataReader reader = command.ExecuteReader()) table.Load(reader); });
			ds.Tables.Add(table);
			return ds;
		}

		/// <summary>Runs an INSERT, UPDATE or DELETE and returns the number of rows affected.</summary>
		public int Update(OleDbCommand command)
		{
			int count = 0;
			Execute(command, delegate { count = command.ExecuteNonQuery(); });
			return count;
		}

		public void BeginTrans()
		{
			_connection = Open();
			_transaction = _connection.BeginTransaction();
		}

		public void Commit()
		{
			_transaction.Commit();
			Close();
		}

		/// <summary>Rolls back the open transaction; does nothing when there is none.</summary>
		public void Rollback()
		{
			if (_transaction == null)
				return;
			try
			{
				_transaction.Rollback();
			}
			finally
			{
				Close();
			}
		}

		public bool IsTransaction()
		{
			return _transaction != null;
		}

		private void Execute(OleDbCommand command, Action run)
		{
			if (IsTransaction())
			{
				command.Connection = _connection;
				command.Transaction = _transaction;
				run();
				return;
			}
			using (OleDbConnection connection = Open())
			{
				command.Connection = connection;
				run();
			}
		}

		private static OleDbConnection Open()
		{
			OleDbConnection connection = new OleDbConnection(
				ConfigurationManager.ConnectionStrings[CONNECTION_NAME].ConnectionString);
			connection.Open();
			return connection;
		}

		private void Close()
		{
			_transaction = null;
			if (_connection != null)
				_connection.Dispose();
			_connection = null;
		}
	}
}
