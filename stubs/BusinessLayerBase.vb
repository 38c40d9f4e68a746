' Stand-in for the business-object base of the application framework that the program imports,
' which no registry serves: the rows of one table, the current row and navigation, copies between
' objects, custom event handlers and serialization.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports MicroFour.StrataFrame.Data

Namespace Business

    Public Enum BusinessEditingState
        Idle
        Editing
        Adding
    End Enum

    Public Enum BusinessCloneDataType
        ClearAndFillFromCompleteTable
    End Enum

    <Serializable()>
    Public MustInherit Class BusinessLayerBase
        Inherits Component
        Implements ISerializable

        Private _Table As DataTable
        Private _RowIndex As Integer = -1
        Private _EditingState As BusinessEditingState
        Private ReadOnly _Handlers As New Dictionary(Of String, [Delegate])

        Public Event Navigated(ByVal e As NavigatedEventArgs)
        Public Event ParentFormLoading()

        ''' <summary>
        ''' Raised whenever what the object shows may have changed: a move, a fill, an edited field or
        ''' a new editing state. Bound controls and tool strips follow it.
        ''' </summary>
        Friend Event DataChanged()

        Protected Sub New()
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            SetTable(CType(info.GetValue("Table", GetType(DataTable)), DataTable), info.GetInt32("RowIndex"))
        End Sub

        Public Overridable Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
            info.AddValue("Table", CurrentDataTable)
            info.AddValue("RowIndex", _RowIndex)
        End Sub

        Public MustOverride ReadOnly Property TableName() As String
        Public MustOverride ReadOnly Property PrimaryKeyFields() As String()
        Protected MustOverride Function CreateTableSchema() As DataColumn()

        Public Property ParentContainer As ContainerControl
        Public Property SynchronizingObject As ISynchronizeInvoke

        Public Property EditingState As BusinessEditingState
            Get
                Return _EditingState
            End Get
            Protected Set(ByVal value As BusinessEditingState)
                _EditingState = value
                OnDataChanged()
            End Set
        End Property

        ''' <summary>
        ''' True where a row was added, or holds a value other than the one that was read.
        ''' </summary>
        Public ReadOnly Property IsDirty As Boolean
            Get
                For Each row As DataRow In CurrentDataTable.Rows
                    If row.RowState = DataRowState.Added Then Return True
                    If row.RowState = DataRowState.Modified Then
                        For Each column As DataColumn In _Table.Columns
                            If Not row(column, DataRowVersion.Original).Equals(row(column)) Then Return True
                        Next
                    End If
                Next
                Return False
            End Get
        End Property

        Public ReadOnly Property CurrentDataTable As DataTable
            Get
                If _Table Is Nothing Then AttachTable(NewTable())
                Return _Table
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return CurrentDataTable.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The row the object stands on. With no such row, a detached row of default values, so that
        ''' the field properties still read.
        ''' </summary>
        Public ReadOnly Property CurrentRow As DataRow
            Get
                If HasCurrentRow Then Return _Table.Rows(_RowIndex)
                Return NewDefaultRow()
            End Get
        End Property

        Protected ReadOnly Property HasCurrentRow As Boolean
            Get
                Return _RowIndex >= 0 AndAlso _RowIndex < Count
            End Get
        End Property

        Protected Function NewTable() As DataTable
            Dim table As New DataTable(TableName)
            table.Columns.AddRange(CreateTableSchema())
            Return table
        End Function

        ''' <summary>
        ''' A row of this table in which every column holds its type's default.
        ''' </summary>
        Protected Function NewDefaultRow() As DataRow
            Dim row As DataRow = CurrentDataTable.NewRow()
            For Each column As DataColumn In _Table.Columns
                If column.DataType Is GetType(String) Then
                    row(column) = String.Empty
                ElseIf column.DataType.IsValueType Then
                    row(column) = Activator.CreateInstance(column.DataType)
                End If
            Next
            Return row
        End Function

        ''' <summary>
        ''' Makes the table the object's rows, stands on rowIndex and raises Navigated.
        ''' </summary>
        Protected Sub SetTable(ByVal table As DataTable, ByVal rowIndex As Integer)
            AttachTable(table)
            MoveTo(rowIndex)
        End Sub

        Private Sub AttachTable(ByVal table As DataTable)
            If _Table IsNot Nothing Then RemoveHandler _Table.ColumnChanged, AddressOf OnColumnChanged
            _Table = table
            AddHandler _Table.ColumnChanged, AddressOf OnColumnChanged
        End Sub

        Private Sub OnColumnChanged(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
            If e.Row.RowState <> DataRowState.Detached Then OnDataChanged()
        End Sub

        Protected Sub OnDataChanged()
            RaiseEvent DataChanged()
        End Sub

        ''' <summary>
        ''' Stands on the row at index (none when it is -1) and raises Navigated.
        ''' </summary>
        Protected Sub MoveTo(ByVal index As Integer)
            StandOn(index)
            RaiseEvent Navigated(New NavigatedEventArgs())
            OnDataChanged()
        End Sub

        ''' <summary>
        ''' Stands on the row at index (none when it is -1) without raising Navigated.
        ''' </summary>
        Protected Sub StandOn(ByVal index As Integer)
            _RowIndex = index
        End Sub

        Public Sub MoveFirst()
            MoveTo(If(Count > 0, 0, -1))
        End Sub

        Public Sub MovePrevious()
            MoveTo(Math.Max(_RowIndex - 1, If(Count > 0, 0, -1)))
        End Sub

        Public Sub MoveNext()
            MoveTo(Math.Min(_RowIndex + 1, Count - 1))
        End Sub

        Public Sub MoveLast()
            MoveTo(Count - 1)
        End Sub

        ''' <summary>
        ''' Stands on the row whose first primary key field holds key; returns False where none does.
        ''' </summary>
        Public Function NavigateToPrimaryKey(ByVal key As Object) As Boolean
            For i As Integer = 0 To Count - 1
                If _Table.Rows(i)(PrimaryKeyFields(0)).Equals(key) Then
                    MoveTo(i)
                    Return True
                End If
            Next
            Return False
        End Function

        Public Sub FillDataTable(ByVal sql As String)
            Using command As New SqlClient.SqlCommand(sql)
                FillDataTable(command)
            End Using
        End Sub

        ''' <summary>
        ''' Replaces the rows with what the command selects, stands on the first and raises Navigated.
        ''' </summary>
        Public Sub FillDataTable(ByVal command As DbCommand)
            Dim table As DataTable = NewTable()
            ConnectionManager.GetDataSource("").Fill(command, table)
            table.AcceptChanges()
            _EditingState = BusinessEditingState.Idle
            SetTable(table, If(table.Rows.Count > 0, 0, -1))
        End Sub

        Friend Sub RaiseParentFormLoading()
            RaiseEvent ParentFormLoading()
        End Sub

        Public Sub CopyDataFrom(ByVal source As BusinessLayerBase, ByVal cloneType As BusinessCloneDataType)
            _EditingState = BusinessEditingState.Idle
            SetTable(source.CurrentDataTable.Copy(), If(source.Count > 0, 0, -1))
        End Sub

        Protected Sub AddEventHandler(ByVal eventName As String, ByVal handler As [Delegate])
            Dim existing As [Delegate] = Nothing
            _Handlers.TryGetValue(eventName, existing)
            _Handlers(eventName) = [Delegate].Combine(existing, handler)
        End Sub

        Protected Sub RemoveEventHandler(ByVal eventName As String, ByVal handler As [Delegate])
            Dim existing As [Delegate] = Nothing
            If _Handlers.TryGetValue(eventName, existing) Then _Handlers(eventName) = [Delegate].Remove(existing, handler)
        End Sub

        Protected Function GetEventHandler(ByVal eventName As String) As [Delegate]
            Dim handler As [Delegate] = Nothing
            _Handlers.TryGetValue(eventName, handler)
            Return handler
        End Function

    End Class

    Public Class NavigatedEventArgs
        Inherits EventArgs
    End Class

End Namespace
