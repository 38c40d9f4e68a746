Imports System.IO
Imports System.Reflection
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A new database made from the shipped Database.sql, in a folder of its own that is made the
''' current folder, so that the DatabaseFile setting finds it; the program's own SetDataSources
''' then sets the data source on it.
''' </summary>
Public NotInheritable Class TestDatabase
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Environment.CurrentDirectory = Folder
        Execute(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database.sql")))
        GetType(AppMain).GetMethod("SetDataSources", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Runs SQL on the database straight, as another user of it would, and returns the first value.
    ''' </summary>
    Public Function Execute(ByVal sql As String) As Object
        Using connection As New SqliteConnection("Data Source=" & Path.Combine(Folder, "ChildUpdateParentExample.db")), command As SqliteCommand = connection.CreateCommand()
            connection.Open()
            command.CommandText = sql
            Return command.ExecuteScalar()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(Folder, True)
    End Sub

End Class
