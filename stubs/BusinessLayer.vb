' Stand-in for the business object of the application framework that the program imports, which
' no registry serves: adding, editing, saving with row-version checks, undoing and deleting rows,
' business rules, the parent relationship, field security and the descriptors that data binding uses.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports MicroFour.StrataFrame.Data
Imports MicroFour.StrataFrame.Security

Namespace Business

    <Serializable()>
    Public MustInherit Class BusinessLayer
        Inherits BusinessLayerBase
        Implements ICustomTypeDescriptor

        Private _ParentBusinessObject As BusinessLayer
        Private _RequiredFields As New RequiredFieldsCollection()
        Private _ParentRelationship As IBusinessParentRelationship
        Private ReadOnly _Children As New List(Of BusinessLayer)
        Private ReadOnly _BrokenRules As New List(Of String)
        Private _NextTemporaryKey As Integer = -1

        Public Event SetDefaultValues()
        Public Event CheckRulesOnCurrentRow(ByVal e As CheckRulesEventArgs)
        Public Event BeforeSave(ByVal e As BeforeSaveUndoEventArgs)
        Public Event AfterSave(ByVal e As AfterSaveUndoEventArgs)
        Public Event BeforeUndo(ByVal e As BeforeSaveUndoEventArgs)
        Public Event AfterUndo(ByVal e As AfterSaveUndoEventArgs)

        Protected Sub New()
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#Region " What the object says of its table "

        Public MustOverride ReadOnly Property Database As String
        Public MustOverride ReadOnly Property TableSchema As String
        Protected MustOverride ReadOnly Property AllFieldNames As String
        Public MustOverride ReadOnly Property AllFieldsList As List(Of String)
        Public MustOverride ReadOnly Property FieldDbTypes As Dictionary(Of String, DbType)
        Public MustOverride ReadOnly Property FieldEnums As BusinessLayerFieldEnumDictionary
        Public MustOverride ReadOnly Property FieldLengths As Dictionary(Of String, Integer)
        Public MustOverride ReadOnly Property FieldNativeDbTypes As Dictionary(Of String, Integer)
        Public MustOverride ReadOnly Property FieldPermissionKeys As Dictionary(Of String, String)
        Public MustOverride Function GetFieldEnumType() As Type
        Protected MustOverride ReadOnly Property AreCustomDescriptorsEvaluated As Boolean
        Protected MustOverride ReadOnly Property PropertyDescriptors As PropertyDescriptorDictionary
        Protected MustOverride Function CreateNewFieldSecurityEventArgs(ByVal Field As [Enum], ByVal CustomField As String, ByVal PermissionKey As String, ByVal Perm As PermissionInfo) As CheckFieldSecurityEventArgsBase
        Protected MustOverride Sub OnCheckFieldSecurity(ByVal e As CheckFieldSecurityEventArgsBase)

        Public Property RowVersionOrTimestampColumn As String = String.Empty
        Public Property UpdateConcurrencyType As ConcurrencyTypeOptions

        Public Overridable Property RequiredFields As RequiredFieldsCollection
            Get
                Return _RequiredFields
            End Get
            Set(ByVal value As RequiredFieldsCollection)
                _RequiredFields = value
            End Set
        End Property

        Public Overridable Property ParentRelationship As IBusinessParentRelationship
            Get
                Return _ParentRelationship
            End Get
            Set(ByVal value As IBusinessParentRelationship)
                _ParentRelationship = value
            End Set
        End Property

        ''' <summary>
        ''' The object whose current row new rows take their foreign key from, and whose new keys
        ''' this object's foreign keys follow when it saves.
        ''' </summary>
        Public Property ParentBusinessObject As BusinessLayer
            Get
                Return _ParentBusinessObject
            End Get
            Set(ByVal value As BusinessLayer)
                If _ParentBusinessObject IsNot Nothing Then _ParentBusinessObject._Children.Remove(Me)
                _ParentBusinessObject = value
                If value IsNot Nothing Then value._Children.Add(Me)
            End Set
        End Property

#End Region

#Region " Editing "

        ''' <summary>
        ''' Adds a row of default values with a temporary key and the parent's key, stands on it and
        ''' raises SetDefaultValues, then Navigated.
        ''' </summary>
        Public Sub Add()
            Dim row As DataRow = NewDefaultRow()
            row(PrimaryKeyFields(0)) = _NextTemporaryKey
            _NextTemporaryKey -= 1
            If _ParentBusinessObject IsNot Nothing AndAlso _ParentRelationship IsNot Nothing Then
                For i As Integer = 0 To _ParentRelationship.ForeignKeyField.Length - 1
                    row(_ParentRelationship.ForeignKeyField(i)) = _ParentBusinessObject.CurrentRow(_ParentRelationship.ParentPrimaryKeyField(i))
                Next
            End If
            CurrentDataTable.Rows.Add(row)
            StandOn(Count - 1)
            EditingState = BusinessEditingState.Adding
            RaiseEvent SetDefaultValues()
            MoveTo(Count - 1)
        End Sub

        Public Sub Edit()
            If HasCurrentRow Then EditingState = BusinessEditingState.Editing
        End Sub

        ''' <summary>
        ''' Puts every row back to the values that were read; added rows go. An added row that was
        ''' current is gone during AfterUndo, so no row stands in for it there.
        ''' </summary>
        Public Sub Undo()
            ' This Undo takes no argument and always rejects the changes of every row in the
            ' table. StrataFrame's Undo instead takes a BusinessUndoType argument, which chooses
            ' between undoing only the current row and undoing all rows.
            RaiseEvent BeforeUndo(New BeforeSaveUndoEventArgs())
            Dim current As DataRow = If(HasCurrentRow, CurrentRow, Nothing)
            Dim index As Integer = CurrentDataTable.Rows.IndexOf(current)
            CurrentDataTable.RejectChanges()
            StandOn(CurrentDataTable.Rows.IndexOf(current))
            EditingState = BusinessEditingState.Idle
            RaiseEvent AfterUndo(New AfterSaveUndoEventArgs())
            MoveTo(Math.Min(Math.Max(index, 0), Count - 1))
        End Sub

        ''' <summary>
        ''' Removes the current record from the database straight away, then from the object.
        ''' </summary>
        Public Sub DeleteCurrentRow()
            If Not HasCurrentRow Then Return
            Dim row As DataRow = CurrentRow
            Dim index As Integer = CurrentDataTable.Rows.IndexOf(row)
            If row.RowState <> DataRowState.Added Then
                Using connection As DbConnection = ConnectionManager.GetDataSource("").OpenConnection(), command As DbCommand = connection.CreateCommand()
                    command.CommandText = String.Format("DELETE FROM [{0}] WHERE {1}", TableName, RowFilter(command, row))
                    If command.ExecuteNonQuery() = 0 Then Throw ConcurrencyError(row)
                End Using
            End If
            CurrentDataTable.Rows.Remove(row)
            EditingState = BusinessEditingState.Idle
            MoveTo(Math.Min(index, Count - 1))
        End Sub

#End Region

#Region " Saving "

        ''' <summary>
        ''' Checks the rules, then writes the added and changed rows in one transaction. A broken rule,
        ''' or a row that someone else changed since it was read, stops the save and leaves the rows
        ''' as they were.
        ''' </summary>
        Public Sub Save()
            _BrokenRules.Clear()
            If HasCurrentRow Then
                For Each field As String In _RequiredFields
                    If CurrentRow(field).ToString().Length = 0 Then AddBrokenRule(field, "a value is required.")
                Next
                RaiseEvent CheckRulesOnCurrentRow(New CheckRulesEventArgs())
            End If
            ' Here a broken rule throws BusinessLayerException, and a concurrency conflict further
            ' down throws too. StrataFrame's Save instead returns a SaveUndoResult value that
            ' reports how the save ended.
            If _BrokenRules.Count > 0 Then Throw New BusinessLayerException("The record was not saved. " & String.Join(" ", _BrokenRules))
            RaiseEvent BeforeSave(New BeforeSaveUndoEventArgs())
            Dim dataSource As SqlDataSourceItem = ConnectionManager.GetDataSource("")
            Dim newKeys As New Dictionary(Of DataRow, Object)
            Using connection As DbConnection = dataSource.OpenConnection(), transaction As DbTransaction = connection.BeginTransaction()
                For Each row As DataRow In CurrentDataTable.Rows
                    If row.RowState = DataRowState.Added Then
                        WriteRow(transaction, row)
                        newKeys(row) = dataSource.LastInsertedKey(connection)
                    ElseIf row.RowState = DataRowState.Modified AndAlso WriteRow(transaction, row) = 0 Then
                        Throw ConcurrencyError(row)
                    End If
                Next
                transaction.Commit()
            End Using
            Dim key As String = PrimaryKeyFields(0)
            For Each row As DataRow In CurrentDataTable.Rows
                If newKeys.ContainsKey(row) Then
                    Dim temporaryKey As Object = row(key)
                    row(key) = Convert.ChangeType(newKeys(row), CurrentDataTable.Columns(key).DataType)
                    For Each child As BusinessLayer In _Children
                        child.ReplaceForeignKey(temporaryKey, row(key))
                    Next
                ElseIf row.RowState = DataRowState.Modified AndAlso IsVersioned Then
                    row(RowVersionOrTimestampColumn) = RaisedVersion(row)
                End If
            Next
            CurrentDataTable.AcceptChanges()
            EditingState = BusinessEditingState.Idle
            RaiseEvent AfterSave(New AfterSaveUndoEventArgs())
        End Sub

        Private ReadOnly Property IsVersioned As Boolean
            Get
                Return Not String.IsNullOrEmpty(RowVersionOrTimestampColumn)
            End Get
        End Property

        ''' <summary>
        ''' The row version that an update writes: the one that was read, plus one.
        ''' </summary>
        Private Function RaisedVersion(ByVal row As DataRow) As Integer
            Return CInt(row(RowVersionOrTimestampColumn, DataRowVersion.Original)) + 1
        End Function

        ''' <summary>
        ''' Inserts an added row or updates a changed one with the fields of AllFieldsList, values as
        ''' parameters; an update raises the row version by one. Returns the rows written.
        ''' </summary>
        Private Function WriteRow(ByVal transaction As DbTransaction, ByVal row As DataRow) As Integer
            Dim fields As List(Of String) = AllFieldsList.Where(Function(f) Array.IndexOf(PrimaryKeyFields, f) < 0).ToList()
            Using command As DbCommand = transaction.Connection.CreateCommand()
                command.Transaction = transaction
                For Each field As String In fields
                    Dim value As Object = row(field)
                    If field = RowVersionOrTimestampColumn AndAlso row.RowState = DataRowState.Modified Then value = RaisedVersion(row)
                    AddParameter(command, "@" & field, value, field)
                Next
                If row.RowState = DataRowState.Added Then
                    command.CommandText = String.Format("INSERT INTO [{0}] ([{1}]) VALUES (@{2})", TableName, String.Join("], [", fields), String.Join(", @", fields))
                Else
                    command.CommandText = String.Format("UPDATE [{0}] SET {1} WHERE {2}", TableName, String.Join(", ", fields.Select(Function(f) "[" & f & "] = @" & f)), RowFilter(command, row))
                End If
                Return command.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' The WHERE clause that finds the row as it was read: its key and, where the object names
        ''' one, its row version.
        ''' </summary>
        Private Function RowFilter(ByVal command As DbCommand, ByVal row As DataRow) As String
            Dim fields As New List(Of String)(PrimaryKeyFields)
            If IsVersioned Then fields.Add(RowVersionOrTimestampColumn)
            For Each field As String In fields
                AddParameter(command, "@read_" & field, row(field, DataRowVersion.Original), field)
            Next
            Return String.Join(" AND ", fields.Select(Function(f) "[" & f & "] = @read_" & f))
        End Function

        Private Sub AddParameter(ByVal command As DbCommand, ByVal name As String, ByVal value As Object, ByVal field As String)
            Dim parameter As DbParameter = command.CreateParameter()
            parameter.ParameterName = name
            If FieldDbTypes.ContainsKey(field) Then parameter.DbType = FieldDbTypes(field)
            parameter.Value = value
            command.Parameters.Add(parameter)
        End Sub

        Private Function ConcurrencyError(ByVal row As DataRow) As BusinessLayerException
            Return New BusinessLayerException(String.Format("Concurrency conflict: the {0} record with {1} = {2} was changed or deleted by someone else since it was read, so it was not saved.", TableName, PrimaryKeyFields(0), row(PrimaryKeyFields(0), DataRowVersion.Original)))
        End Function

        Private Sub ReplaceForeignKey(ByVal temporaryKey As Object, ByVal key As Object)
            If _ParentRelationship Is Nothing Then Return
            Dim field As String = _ParentRelationship.ForeignKeyField(0)
            For Each row As DataRow In CurrentDataTable.Rows
                If row(field).Equals(temporaryKey) Then row(field) = key
            Next
        End Sub

#End Region

#Region " Rules "

        Protected Sub AddBrokenRule(ByVal Field As [Enum], ByVal ErrorMessage As String)
            AddBrokenRule(Field.ToString(), ErrorMessage)
        End Sub

        Protected Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)
            _BrokenRules.Add(FieldName & ": " & ErrorMessage)
        End Sub

        ''' <summary>
        ''' The program ships no message store, so the key stands for its message.
        ''' </summary>
        Protected Sub AddBrokenRuleByKey(ByVal Field As [Enum], ByVal ErrorMessageKey As String)
            AddBrokenRule(Field.ToString(), ErrorMessageKey)
        End Sub

        Protected Sub AddBrokenRuleByKey(ByVal FieldName As String, ByVal ErrorMessageKey As String)
            AddBrokenRule(FieldName, ErrorMessageKey)
        End Sub

#End Region

#Region " Descriptors for data binding "

        Protected Overridable Function GetCustomBindablePropertyDescriptors() As FieldPropertyDescriptor()
            Return New FieldPropertyDescriptor() {}
        End Function

        ''' <summary>
        ''' The field descriptors, with the custom ones added once per type. Fields that have a
        ''' permission key raise CheckFieldSecurity first.
        ''' </summary>
        Private Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
            If Not AreCustomDescriptorsEvaluated Then
                For Each descriptor As FieldPropertyDescriptor In GetCustomBindablePropertyDescriptors()
                    PropertyDescriptors.Add(descriptor.Name, descriptor)
                Next
            End If
            For Each entry As KeyValuePair(Of String, String) In FieldPermissionKeys
                OnCheckFieldSecurity(CreateNewFieldSecurityEventArgs(FieldEnums(entry.Key), String.Empty, entry.Value, New PermissionInfo()))
            Next
            Return New PropertyDescriptorCollection(PropertyDescriptors.Values.ToArray())
        End Function

        Private Function GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
            Return GetProperties()
        End Function

        Private Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
            Return TypeDescriptor.GetAttributes(Me, True)
        End Function

        Private Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
            Return TypeDescriptor.GetClassName(Me, True)
        End Function

        Private Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
            Return TypeDescriptor.GetComponentName(Me, True)
        End Function

        Private Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
            Return TypeDescriptor.GetConverter(Me, True)
        End Function

        Private Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
            Return TypeDescriptor.GetDefaultEvent(Me, True)
        End Function

        Private Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
            Return Nothing
        End Function

        Private Function GetEditor(ByVal editorBaseType As Type) As Object Implements ICustomTypeDescriptor.GetEditor
            Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
        End Function

        Private Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
            Return TypeDescriptor.GetEvents(Me, True)
        End Function

        Private Function GetEvents(ByVal attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
            Return TypeDescriptor.GetEvents(Me, attributes, True)
        End Function

        Private Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
            Return Me
        End Function

#End Region

    End Class

End Namespace
