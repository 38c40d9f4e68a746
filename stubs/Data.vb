' Stand-in for the data part of the application framework that the program imports, which no
' registry serves. The SQL Server data source that the program asks for is served by SQLite
' (Mono.Data.Sqlite): SqlDataSourceItem hands the SQL on and changes only what SQLite lacks.
Imports System.Configuration
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Data

    Public Enum DataSourceTypeOptions
        SqlServer
    End Enum

    ''' <summary>
    ''' How a save finds out that someone else changed a row. Each option checks the
    ''' RowVersionOrTimestampColumn that the business object names.
    ''' </summary>
    Public Enum ConcurrencyTypeOptions
        OptimisticAutoIncrement
        OptimisticRowVersion
        VersionOrTimestamp
    End Enum

    Public Class BeforeSaveUndoEventArgs
        Inherits EventArgs
    End Class

    Public Class AfterSaveUndoEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' Holds the data sources that the application asks for. SetConnections takes the database file
    ''' from the DatabaseFile setting of the program's config file.
    ''' </summary>
    Public NotInheritable Class ConnectionManager

        Private Shared ReadOnly _RequiredKeys As New List(Of String)
        Private Shared ReadOnly _DataSources As New Dictionary(Of String, SqlDataSourceItem)

        Public Shared Property ApplicationKey As String
        Public Shared Property ApplicationDefaultTitle As String
        Public Shared Property ApplicationDefaultDescription As String

        ''' <summary>
        ''' The title, database and description name the connection to a person; the SQLite file
        ''' comes from the config file instead.
        ''' </summary>
        Public Shared Sub AddRequiredDataSourceItem(ByVal key As String, ByVal title As String, ByVal type As DataSourceTypeOptions, ByVal database As String, ByVal description As String)
            _RequiredKeys.Add(key)
        End Sub

        Public Shared Sub SetConnections()
            Dim file As String = ConfigurationManager.AppSettings("DatabaseFile")
            If String.IsNullOrEmpty(file) Then Throw New ConfigurationErrorsException("The DatabaseFile setting of the config file names no database file.")
            For Each key As String In _RequiredKeys
                _DataSources(key) = New SqlDataSourceItem(file)
            Next
        End Sub

        Friend Shared Function GetDataSource(ByVal key As String) As SqlDataSourceItem
            Dim item As SqlDataSourceItem = Nothing
            If Not _DataSources.TryGetValue(key, item) Then Throw New InvalidOperationException("No data source """ & key & """ is set; SetDataSources must set it.")
            Return item
        End Function

    End Class

    ''' <summary>
    ''' The SQL Server data source, served by a SQLite file.
    ''' </summary>
    Friend NotInheritable Class SqlDataSourceItem

        Private Shared ReadOnly TopPattern As New Regex("^\s*select\s+(top\s+(\d+)\s+)", RegexOptions.IgnoreCase)
        Private ReadOnly _ConnectionString As String

        Friend Sub New(ByVal databaseFile As String)
            _ConnectionString = "Data Source=" & databaseFile & ";FailIfMissing=True"
        End Sub

        Friend Function OpenConnection() As DbConnection
            Dim connection As New SqliteConnection(_ConnectionString)
            connection.Open()
            Return connection
        End Function

        Friend Function LastInsertedKey(ByVal connection As DbConnection) As Object
            Using command As DbCommand = connection.CreateCommand()
                command.CommandText = "SELECT last_insert_rowid()"
                Return command.ExecuteScalar()
            End Using
        End Function

        ''' <summary>
        ''' Runs the command's SQL and parameters on SQLite; SQL Server's TOP n becomes LIMIT n.
        ''' Values are converted to the types of the table's columns; columns the table lacks are added.
        ''' </summary>
        Friend Sub Fill(ByVal source As DbCommand, ByVal table As DataTable)
            Dim sql As String = source.CommandText
            Dim top As Match = TopPattern.Match(sql)
            If top.Success Then sql = sql.Remove(top.Groups(1).Index, top.Groups(1).Length) & " LIMIT " & top.Groups(2).Value
            Using connection As DbConnection = OpenConnection(), command As DbCommand = connection.CreateCommand()
                command.CommandText = sql
                For Each parameter As DbParameter In source.Parameters
                    command.Parameters.Add(New SqliteParameter(parameter.ParameterName, parameter.DbType) With {.Value = parameter.Value})
                Next
                Using reader As DbDataReader = command.ExecuteReader()
                    For i As Integer = 0 To reader.FieldCount - 1
                        If Not table.Columns.Contains(reader.GetName(i)) Then table.Columns.Add(reader.GetName(i), reader.GetFieldType(i))
                    Next
                    While reader.Read()
                        Dim row As DataRow = table.NewRow()
                        For i As Integer = 0 To reader.FieldCount - 1
                            Dim value As Object = reader.GetValue(i)
                            Dim column As DataColumn = table.Columns(reader.GetName(i))
                            row(column) = If(value Is DBNull.Value, value, Convert.ChangeType(value, column.DataType, Globalization.CultureInfo.InvariantCulture))
                        Next
                        table.Rows.Add(row)
                    End While
                End Using
            End Using
        End Sub

    End Class

End Namespace
