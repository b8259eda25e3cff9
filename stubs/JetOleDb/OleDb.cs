// Stand-in for the Jet OLE DB provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0), which Mono
// does not implement. Compiled from source into 003_DataGridCSharp, where these classes win over
// System.Data's. The work goes to SQLite through Mono.Data.Sqlite: the file named by the
// connection string's Data Source, the SQL as written (Jet's "Delete * From" taken as "Delete From"),
// ? parameters bound in the order added, and failures raised as OleDbException.
using System.Collections.Generic;
using System.Data.Common;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
	public sealed class OleDbException : Exception
	{
		public OleDbException(string message, Exception inner) : base(message, inner) { }
	}

	public sealed class OleDbConnection
	{
		internal readonly SqliteConnection Inner;

		public OleDbConnection(string connectionString)
		{
			DbConnectionStringBuilder builder = new DbConnectionStringBuilder();
			builder.ConnectionString = connectionString;
			Inner = new SqliteConnection("Data Source=" + builder["Data Source"] + ";FailIfMissing=True");
		}

		public ConnectionState State
		{
			get { return Inner.State; }
		}

		public void Open()
		{
			try { Inner.Open(); }
			catch (SqliteException ex) { throw new OleDbException(ex.Message, ex); }
		}

		public void Close()
		{
			Inner.Close();
		}

		internal static string JetToSqlite(string sql)
		{
			return Regex.Replace(sql, @"^\s*Delete\s+\*\s+From", "Delete From", RegexOptions.IgnoreCase);
		}
	}

	public sealed class OleDbParameter
	{
		public OleDbParameter(string name, object value)
		{
			ParameterName = name;
			Value = value;
		}

		public string ParameterName { get; set; }
		public object Value { get; set; }
	}

	public sealed class OleDbCommand
	{
		private readonly string _commandText;
		private readonly OleDbConnection _connection;
		private readonly List<OleDbParameter> _parameters = new List<OleDbParameter>();

		public OleDbCommand(string commandText, OleDbConnection connection)
		{
			_commandText = commandText;
			_connection = connection;
		}

		public List<OleDbParameter> Parameters
		{
			get { return _parameters; }
		}

		public int ExecuteNonQuery()
		{
			using (SqliteCommand command = new SqliteCommand(OleDbConnection.JetToSqlite(_commandText), _connection.Inner))
			{
				// Unnamed parameters take the ? marks in order.
				foreach (OleDbParameter parameter in _parameters)
					command.Parameters.Add(new SqliteParameter { Value = parameter.Value });
				try { return command.ExecuteNonQuery(); }
				catch (SqliteException ex) { throw new OleDbException(ex.Message, ex); }
			}
		}
	}

	public sealed class OleDbDataAdapter
	{
		private readonly string _selectCommand;
		private readonly OleDbConnection _connection;

		public OleDbDataAdapter(string selectCommand, OleDbConnection connection)
		{
			_selectCommand = selectCommand;
			_connection = connection;
		}

		public int Fill(DataSet dataSet, string srcTable)
		{
			using (SqliteDataAdapter adapter = new SqliteDataAdapter(OleDbConnection.JetToSqlite(_selectCommand), _connection.Inner))
			{
				try { return adapter.Fill(dataSet, srcTable); }
				catch (SqliteException ex) { throw new OleDbException(ex.Message, ex); }
			}
		}
	}
}
