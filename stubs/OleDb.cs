// Stand-in for System.Data.OleDb, compiled into the C# part (OleDb.vb is its twin for the VB part).
// Mono's OleDb is not implemented, and the Jet provider that the connection strings name exists only
// on Windows: the file that a connection string's Data Source names is a SQLite database, and every
// call hands on to Mono.Data.Sqlite. Only the members that the pages call.
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
	public enum OleDbType { Binary = 128 }

	public class OleDbException : Exception
	{
		public OleDbException(Exception inner) : base(inner.Message, inner) { }
	}

	public class OleDbConnection
	{
		internal SqliteConnection Sqlite;

		public OleDbConnection() { }
		public OleDbConnection(string connectionString) { ConnectionString = connectionString; }
		public string ConnectionString { get; set; }

		public void Open()
		{
			DbConnectionStringBuilder builder = new DbConnectionStringBuilder();
			builder.ConnectionString = ConnectionString;
			Sqlite = new SqliteConnection("Data Source=" + builder["Data Source"]);
			Sqlite.Open();
		}

		public void Close()
		{
			if (Sqlite != null)
				Sqlite.Close();
		}
	}

	public class OleDbParameter
	{
		public OleDbParameter(string name, object value) { Value = value; }
		public object Value { get; set; }
		public OleDbType OleDbType { get; set; }
	}

	public class OleDbParameterCollection : List<OleDbParameter>
	{
		public OleDbParameter Add(string name, object value)
		{
			OleDbParameter parameter = new OleDbParameter(name, value);
			Add(parameter);
			return parameter;
		}
	}

	public class OleDbCommand
	{
		public OleDbCommand(string commandText, OleDbConnection connection) { CommandText = commandText; Connection = connection; }
		public string CommandText { get; set; }
		public OleDbConnection Connection { get; set; }
		public CommandType CommandType { get; set; }
		public OleDbParameterCollection Parameters { get; } = new OleDbParameterCollection();

		public int ExecuteNonQuery() { return Run(c => c.ExecuteNonQuery()); }
		public object ExecuteScalar() { return Run(c => c.ExecuteScalar()); }
		public OleDbDataReader ExecuteReader() { return new OleDbDataReader(Run(c => c.ExecuteReader())); }

		/// <summary>
		/// Runs the command on SQLite: Jet's Now() and string + become SQLite's, and parameters bind by
		/// position as in OleDb, each ? and each new @name taking the next one (a repeated @name its own).
		/// </summary>
		internal T Run<T>(Func<SqliteCommand, T> action)
		{
			List<string> names = new List<string>();
			SqliteCommand command = Connection.Sqlite.CreateCommand();
			command.CommandText = Regex.Replace(CommandText, @"'[^']*'|\bnow\(\)|\+|@\w+|\?", m =>
			{
				if (m.Value.StartsWith("'"))
					return m.Value;
				if (m.Value == "+")
					return "||";
				if (m.Value.ToLowerInvariant() == "now()")
					return "datetime('now', 'localtime')";
				int index = m.Value == "?" ? -1 : names.IndexOf(m.Value);
				if (index < 0)
				{
					index = names.Count;
					names.Add(m.Value);
				}
				return "@p" + index;
			}, RegexOptions.IgnoreCase);
			for (int i = 0; i < names.Count; i++)
				command.Parameters.AddWithValue("@p" + i, Parameters[i].Value);
			try
			{
				return action(command);
			}
			catch (SqliteException e)
			{
				throw new OleDbException(e);
			}
		}
	}

	public class OleDbDataReader : IEnumerable
	{
		private readonly SqliteDataReader reader;

		internal OleDbDataReader(SqliteDataReader reader) { this.reader = reader; }
		public bool Read() { return reader.Read(); }
		public string GetString(int i) { return reader.GetString(i); }
		public void Close() { reader.Close(); }
		public IEnumerator GetEnumerator() { return reader.GetEnumerator(); }
	}

	public class OleDbDataAdapter
	{
		private readonly OleDbCommand command;

		public OleDbDataAdapter(OleDbCommand selectCommand) { command = selectCommand; }
		public int Fill(DataTable table) { return command.Run(c => new SqliteDataAdapter(c).Fill(table)); }
	}
}
