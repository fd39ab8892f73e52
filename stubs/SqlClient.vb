' SQL Server stand-in. No SQL Server runs on this machine, so these classes take the place of
' System.Data.SqlClient (a type compiled into the program wins over System.Data's), with only the
' members the program calls, and hand the work to SQLite through Mono.Data.Sqlite. Each catalog of the
' connection string is one SQLite file, <catalog>.db, in the folder that the environment variable
' JALNONIA_DATA names (by default the program's folder). A catalog file that does not exist yet is
' created by running the schema script jalnonia.sql that ships beside the program. The T-SQL form
' "delete <table> where ..." that SQLite lacks is rewritten to "delete from <table> where ...".
Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.SqlClient

    Public Class SqlConnection
        Implements IDisposable
        Private _connectionString As String = ""
        Friend Sqlite As SqliteConnection
        Friend ReadOnly OpenReaders As New List(Of SqlDataReader)

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString As String
            Get
                Return _connectionString
            End Get
            Set(ByVal value As String)
                _connectionString = value
                Dim builder As New DbConnectionStringBuilder()
                builder.ConnectionString = value
                Sqlite = New SqliteConnection("Data Source=" & CatalogFile(CStr(builder("Initial Catalog"))))
            End Set
        End Property

        ''' <summary>
        ''' The SQLite file of a catalog, created from the schema script the first time it is named.
        ''' </summary>
        Private Shared Function CatalogFile(ByVal catalog As String) As String
            Dim programFolder As String = Path.GetDirectoryName(GetType(SqlConnection).Assembly.Location)
            Dim dataFolder As String = Environment.GetEnvironmentVariable("JALNONIA_DATA")
            If String.IsNullOrEmpty(dataFolder) Then dataFolder = programFolder
            Dim file As String = Path.Combine(dataFolder, catalog & ".db")
            If Not IO.File.Exists(file) Then
                Directory.CreateDirectory(dataFolder)
                Using created As New SqliteConnection("Data Source=" & file)
                    created.Open()
                    Using script As New SqliteCommand(IO.File.ReadAllText(Path.Combine(programFolder, "jalnonia.sql")), created)
                        script.ExecuteNonQuery()
                    End Using
                End Using
            End If
            Return file
        End Function

        Public Sub Open()
            Sqlite.Open()
        End Sub

        ''' <summary>
        ''' As with SQL Server, closing the connection also closes the readers still open on it.
        ''' </summary>
        Public Sub Close()
            For Each reader As SqlDataReader In OpenReaders
                reader.Close()
            Next
            OpenReaders.Clear()
            Sqlite.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
            Sqlite.Dispose()
        End Sub
    End Class

    Public Class SqlParameter
        Public ParameterName As String
        Public Property Value As Object

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            Me.ParameterName = AtName(parameterName)
            Me.Value = value
        End Sub

        ''' <summary>
        ''' SQL Server accepts a name without its "@"; SQLite binds by the name as written in the text.
        ''' </summary>
        Friend Shared Function AtName(ByVal parameterName As String) As String
            Return If(parameterName.StartsWith("@"), parameterName, "@" & parameterName)
        End Function
    End Class

    Public Class SqlParameterCollection
        Friend ReadOnly List As New List(Of SqlParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As SqlParameter
            Dim parameter As New SqlParameter(parameterName, value)
            List.Add(parameter)
            Return parameter
        End Function

        ''' <summary>
        ''' Every column is text in SQLite, so the type, size and source column need no binding.
        ''' </summary>
        Public Function Add(ByVal parameterName As String, ByVal sqlDbType As SqlDbType, ByVal size As Integer, ByVal sourceColumn As String) As SqlParameter
            Return AddWithValue(parameterName, Nothing)
        End Function

        Public Sub AddRange(ByVal values As SqlParameter())
            List.AddRange(values)
        End Sub

        Default Public ReadOnly Property Item(ByVal parameterName As String) As SqlParameter
            Get
                Return List.Find(Function(p) p.ParameterName = SqlParameter.AtName(parameterName))
            End Get
        End Property
    End Class

    Public Class SqlCommand
        Implements IDisposable
        Public Property Connection As SqlConnection
        Public Property CommandText As String = ""
        Public Property CommandType As CommandType = CommandType.Text
        Public ReadOnly Property Parameters As New SqlParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        ''' <summary>
        ''' The same command for SQLite: T-SQL it lacks rewritten, parameters bound by name. As SQL
        ''' Server does, a parameter whose value is Nothing (not DBNull) counts as not supplied.
        ''' </summary>
        Friend Function ToSqlite() As SqliteCommand
            Dim text As String = Regex.Replace(CommandText, "^\s*delete\s+(?!from\s)", "delete from ", RegexOptions.IgnoreCase)
            Dim command As New SqliteCommand(text, Connection.Sqlite)
            For Each parameter As SqlParameter In Parameters.List
                If parameter.Value Is Nothing Then Throw New InvalidOperationException("The parameterized query expects the parameter '" & parameter.ParameterName & "', which was not supplied.")
                command.Parameters.Add(New SqliteParameter(parameter.ParameterName, parameter.Value))
            Next
            Return command
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using command As SqliteCommand = ToSqlite()
                Return command.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As SqlDataReader
            Dim reader As New SqlDataReader(ToSqlite().ExecuteReader())
            Connection.OpenReaders.Add(reader)
            Return reader
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlDataReader
        Private ReadOnly _reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            _reader = reader
        End Sub

        Public Function Read() As Boolean
            Return _reader.Read()
        End Function

        Public Function IsDBNull(ByVal i As Integer) As Boolean
            Return _reader.IsDBNull(i)
        End Function

        Public Function GetString(ByVal i As Integer) As String
            Return _reader.GetString(i)
        End Function

        Public Function GetSqlBinary(ByVal i As Integer) As SqlTypes.SqlBinary
            Return New SqlTypes.SqlBinary(CType(_reader.GetValue(i), Byte()))
        End Function

        Public Sub Close()
            _reader.Close()
        End Sub
    End Class

    Public Class SqlDataAdapter
        Public Property SelectCommand As SqlCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As SqlConnection)
            SelectCommand = New SqlCommand(selectCommandText, selectConnection)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Return Fill(dataSet, "Table")
        End Function

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Using adapter As New SqliteDataAdapter(SelectCommand.ToSqlite())
                Return adapter.Fill(dataSet, srcTable)
            End Using
        End Function

        ''' <summary>
        ''' Like SQL Server's adapter with only a select command: changed rows find no command to
        ''' write them and raise an error.
        ''' </summary>
        Public Function Update(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Using adapter As New SqliteDataAdapter(SelectCommand.ToSqlite())
                Return adapter.Update(dataSet, srcTable)
            End Using
        End Function
    End Class

End Namespace
