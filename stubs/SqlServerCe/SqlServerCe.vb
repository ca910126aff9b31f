' Stand-in for SQL Server CE (System.Data.SqlServerCe), the handheld's database engine, which
' this machine lacks. It is a small working replacement that keeps the database in SQLite through
' Mono.Data.Sqlite, with only the members that Billable Buddy calls. The file is the connection
' string's "data source", resolved as File.Exists resolves it. SQL Server CE's database password
' ("SSCE:Database Password") has no SQLite counterpart: it is ignored and the file is not encrypted.
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    ''' <summary>A database error, as SQL Server CE raises it.</summary>
    Public Class SqlCeException
        Inherits DbException

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class SqlCeEngine
        Public Property LocalConnectionString As String

        ''' <summary>Creates the empty database file; SQL Server CE refuses one that exists.</summary>
        Public Sub CreateDatabase()
            Dim strFile As String = SqlCeConnection.DataSourceOf(LocalConnectionString)
            If File.Exists(strFile) Then Throw New SqlCeException("The database file already exists: " & strFile, Nothing)
            SqliteConnection.CreateFile(Path.GetFullPath(strFile))
        End Sub
    End Class

    Public Class SqlCeConnection
        Implements IDisposable

        Private ReadOnly mDataSource As String
        Friend Sqlite As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            mDataSource = DataSourceOf(connectionString)
        End Sub

        Friend Shared Function DataSourceOf(ByVal connectionString As String) As String
            For Each strPart As String In connectionString.Split(";"c)
                Dim intEquals As Integer = strPart.IndexOf("="c)
                If intEquals > 0 AndAlso String.Equals(strPart.Substring(0, intEquals).Trim(), "data source", StringComparison.OrdinalIgnoreCase) Then
                    Return strPart.Substring(intEquals + 1).Trim()
                End If
            Next
            Throw New ArgumentException("The connection string names no data source.")
        End Function

        Public Sub Open()
            If Sqlite IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim builder As New SqliteConnectionStringBuilder()
            ' SQLite creates the file when it is missing, so opening a database that does not
            ' exist gives a new empty one in this stub, where SQL Server CE throws a
            ' SqlCeException.
            builder.DataSource = Path.GetFullPath(mDataSource)
            Sqlite = New SqliteConnection(builder.ConnectionString)
            Try
                Sqlite.Open()
            Catch ex As SqliteException
                Sqlite = Nothing
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then
                Sqlite.Dispose()
                Sqlite = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class SqlCeParameter
        Public ReadOnly ParameterName As String
        Public ReadOnly Value As Object

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            Me.ParameterName = parameterName
            Me.Value = value
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Inherits List(Of SqlCeParameter)

        Public Shadows Function Add(ByVal parameter As SqlCeParameter) As SqlCeParameter
            MyBase.Add(parameter)
            Return parameter
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As SqlCeParameter
            Return Add(New SqlCeParameter(parameterName, value))
        End Function
    End Class

    Public Class SqlCeCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As SqlCeConnection
        ''' <summary>
        ''' CommandType is never read, so every command runs as plain SQL text in this stub, while
        ''' SQL Server CE also runs CommandType.TableDirect against a table.
        ''' </summary>
        Public Property CommandType As CommandType = CommandType.Text
        Public ReadOnly Property Parameters As New SqlCeParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        ''' <summary>
        ''' SQL Server CE's IDENTITY key becomes SQLite's auto-numbered key, and text columns keep
        ''' SQL Server CE's default case-insensitive comparison.
        ''' </summary>
        Private Function SqliteText() As String
            ' The seed and increment inside IDENTITY(…) are dropped, so keys start at 1 and step
            ' by 1 whatever they say, while SQL Server CE honours both.
            Dim strSql As String = Regex.Replace(CommandText, "\bint\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)\s+Primary\s+Key", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
            Return Regex.Replace(strSql, "\bnvarchar\s*\(\s*\d+\s*\)", "$0 COLLATE NOCASE", RegexOptions.IgnoreCase)
        End Function

        Private Function NewSqliteCommand() As SqliteCommand
            If Connection Is Nothing OrElse Connection.Sqlite Is Nothing Then Throw New InvalidOperationException("The command needs an open connection.")
            Dim command As New SqliteCommand(SqliteText(), Connection.Sqlite)
            For Each parameter As SqlCeParameter In Parameters
                command.Parameters.Add(New SqliteParameter(parameter.ParameterName, parameter.Value))
            Next
            Return command
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using command As SqliteCommand = NewSqliteCommand()
                Try
                    Return command.ExecuteNonQuery()
                Catch ex As SqliteException
                    Throw New SqlCeException(ex.Message, ex)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' The rows are read whole and the SQLite reader closed at once, so a reader that the
        ''' caller leaves open never holds up the next command.
        ''' </summary>
        Public Function ExecuteReader() As SqlCeDataReader
            Using command As SqliteCommand = NewSqliteCommand()
                Try
                    Using reader As SqliteDataReader = command.ExecuteReader()
                        Return New SqlCeDataReader(reader)
                    End Using
                Catch ex As SqliteException
                    Throw New SqlCeException(ex.Message, ex)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Empty in this stub, because each execute creates and disposes its own SQLite command;
        ''' the SQL Server CE command releases its own resources here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeDataReader
        Private ReadOnly mNames As New List(Of String)
        Private ReadOnly mRows As New List(Of Object())
        Private mRow As Integer = -1

        Friend Sub New(ByVal reader As SqliteDataReader)
            Dim strTypes As New List(Of String)
            For intColumn As Integer = 0 To reader.FieldCount - 1
                mNames.Add(reader.GetName(intColumn))
                strTypes.Add(reader.GetDataTypeName(intColumn).ToLowerInvariant())
            Next
            Do While reader.Read()
                Dim row(reader.FieldCount - 1) As Object
                For intColumn As Integer = 0 To reader.FieldCount - 1
                    row(intColumn) = AsSqlCeType(reader.GetValue(intColumn), strTypes(intColumn))
                Next
                mRows.Add(row)
            Loop
        End Sub

        ''' <summary>Gives a value the .NET type that SQL Server CE gives its declared column type.</summary>
        Private Shared Function AsSqlCeType(ByVal value As Object, ByVal strType As String) As Object
            If value Is DBNull.Value Then Return value
            If strType.StartsWith("int") Then Return Convert.ToInt32(value)
            If strType.StartsWith("real") Then Return Convert.ToSingle(value)
            If strType.StartsWith("float") Then Return Convert.ToDouble(value)
            If strType.StartsWith("nvarchar") Then Return Convert.ToString(value)
            Return value
        End Function

        Public Function Read() As Boolean
            If mRow < mRows.Count Then mRow += 1
            Return mRow < mRows.Count
        End Function

        Public Sub Close()
            mRow = mRows.Count
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                If mRow < 0 OrElse mRow >= mRows.Count Then Throw New InvalidOperationException("No row is being read.")
                Dim intColumn As Integer = mNames.FindIndex(Function(strName) String.Equals(strName, name, StringComparison.OrdinalIgnoreCase))
                If intColumn < 0 Then Throw New IndexOutOfRangeException(name)
                Return mRows(mRow)(intColumn)
            End Get
        End Property
    End Class

End Namespace
