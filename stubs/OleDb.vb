' Stand-in for System.Data.OleDb, compiled into the VB part (OleDb.cs is its twin for the C# part).
' Mono's OleDb is not implemented, and the Jet provider that the connection strings name exists only
' on Windows: the file that a connection string's Data Source names is a SQLite database, and every
' call hands on to Mono.Data.Sqlite. Only the members that the pages call.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb
	Public Enum OleDbType
		Binary = 128
	End Enum

	Public Class OleDbException
		Inherits Exception

		Public Sub New(ByVal inner As Exception)
			MyBase.New(inner.Message, inner)
		End Sub
	End Class

	Public Class OleDbConnection
		Friend Sqlite As SqliteConnection

		Public Sub New()
		End Sub

		Public Sub New(ByVal connectionString As String)
			Me.ConnectionString = connectionString
		End Sub

		Public Property ConnectionString As String

		Public Sub Open()
			Dim builder As New DbConnectionStringBuilder()
			builder.ConnectionString = ConnectionString
			Sqlite = New SqliteConnection("Data Source=" & CStr(builder("Data Source")))
			Sqlite.Open()
		End Sub

		Public Sub Close()
			If Sqlite IsNot Nothing Then Sqlite.Close()
		End Sub
	End Class

	Public Class OleDbParameter
		Public Sub New(ByVal name As String, ByVal value As Object)
			Me.Value = value
		End Sub

		Public Property Value As Object
		Public Property OleDbType As OleDbType
	End Class

	Public Class OleDbParameterCollection
		Inherits List(Of OleDbParameter)

		Public Overloads Function Add(ByVal name As String, ByVal value As Object) As OleDbParameter
			Dim parameter As New OleDbParameter(name, value)
			Add(parameter)
			Return parameter
		End Function
	End Class

	Public Class OleDbCommand
		Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
			Me.CommandText = commandText
			Me.Connection = connection
		End Sub

		Public Property CommandText As String
		Public Property Connection As OleDbConnection
		Public Property CommandType As CommandType
		Public ReadOnly Property Parameters As New OleDbParameterCollection()

		Public Function ExecuteNonQuery() As Integer
			Return Run(Function(c) c.ExecuteNonQuery())
		End Function

		Public Function ExecuteScalar() As Object
			Return Run(Function(c) c.ExecuteScalar())
		End Function

		Public Function ExecuteReader() As OleDbDataReader
			Return New OleDbDataReader(Run(Function(c) c.ExecuteReader()))
		End Function

		''' <summary>
		''' Runs the command on SQLite: Jet's Now() and string + become SQLite's, and parameters bind by
		''' position as in OleDb, each ? and each new @name taking the next one (a repeated @name its own).
		''' </summary>
		Friend Function Run(Of T)(ByVal action As Func(Of SqliteCommand, T)) As T
			Dim names As New List(Of String)
			Dim command As SqliteCommand = Connection.Sqlite.CreateCommand()
			command.CommandText = Regex.Replace(CommandText, "'[^']*'|\bnow\(\)|\+|@\w+|\?",
				Function(m As Match) As String
					If m.Value.StartsWith("'") Then Return m.Value
					If m.Value = "+" Then Return "||"
					If m.Value.ToLowerInvariant() = "now()" Then Return "datetime('now', 'localtime')"
					Dim index As Integer = If(m.Value = "?", -1, names.IndexOf(m.Value))
					If index < 0 Then
						index = names.Count
						names.Add(m.Value)
					End If
					Return "@p" & index
				End Function, RegexOptions.IgnoreCase)
			For i As Integer = 0 To names.Count - 1
				command.Parameters.AddWithValue("@p" & i, Parameters(i).Value)
			Next
			Try
				Return action(command)
			Catch e As SqliteException
				Throw New OleDbException(e)
			End Try
		End Function
	End Class

	Public Class OleDbDataReader
		Implements IEnumerable

		Private ReadOnly reader As SqliteDataReader

		Friend Sub New(ByVal reader As SqliteDataReader)
			Me.reader = reader
		End Sub

		Public Function Read() As Boolean
			Return reader.Read()
		End Function

		Public Function GetString(ByVal i As Integer) As String
			Return reader.GetString(i)
		End Function

		Public Sub Close()
			reader.Close()
		End Sub

		Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
			Return reader.GetEnumerator()
		End Function
	End Class

	Public Class OleDbDataAdapter
		Private ReadOnly command As OleDbCommand

		Public Sub New(ByVal selectCommand As OleDbCommand)
			command = selectCommand
		End Sub

		Public Function Fill(ByVal table As DataTable) As Integer
			Return command.Run(Function(c) New SqliteDataAdapter(c).Fill(table))
		End Function
	End Class
End Namespace
