' Stand-in for the list view and child form dialog of the application framework that the program
' imports, which no registry serves: a list filled from a business object, whose add, edit and
' delete components act on that object through a child form.
Imports System.Reflection
Imports MicroFour.StrataFrame.Business
Imports MicroFour.StrataFrame.UI

Namespace UI.Windows.Forms

    Public Class ListView
        Inherits System.Windows.Forms.ListView

        Private _AddObject, _EditObject, _DeleteObject As Component

        ''' <summary>
        ''' Raised by Requery before MethodToExecute is called; handlers give each parameter its value.
        ''' </summary>
        Public Event ListPopulating(ByVal e As ListPopulatingEventArgs)

        Public Property AutoNavigateToSelectedRecord As Boolean
        Public Property AutoSnapshotKey As String
        Public Property BusinessObject As BusinessLayer
        Public Property ChildForm As ChildFormDialog
        Public Property ParentContainer As ContainerControl
        Public Property PopulateOnFormLoad As PopulateOnLoadOptions = PopulateOnLoadOptions.FormLoad
        Public Property PopulationDataSourceSettings As ListViewPopulationSettings

        Public Property AddObject As Component
            Get
                Return _AddObject
            End Get
            Set(ByVal value As Component)
                _AddObject = HookClick(_AddObject, value, AddressOf AddRecord)
            End Set
        End Property

        Public Property EditObject As Component
            Get
                Return _EditObject
            End Get
            Set(ByVal value As Component)
                _EditObject = HookClick(_EditObject, value, AddressOf EditRecord)
            End Set
        End Property

        Public Property DeleteObject As Component
            Get
                Return _DeleteObject
            End Get
            Set(ByVal value As Component)
                _DeleteObject = HookClick(_DeleteObject, value, AddressOf DeleteRecord)
            End Set
        End Property

        Private Shared Function HookClick(ByVal previous As Component, ByVal value As Component, ByVal handler As EventHandler) As Component
            If previous IsNot Nothing Then TypeDescriptor.GetEvents(previous)("Click").RemoveEventHandler(previous, handler)
            If value IsNot Nothing Then TypeDescriptor.GetEvents(value)("Click").AddEventHandler(value, handler)
            Return value
        End Function

        ''' <summary>
        ''' Fills the list: one item for each row of the business object that MethodToExecute fills,
        ''' with a column for each of FormatColumns and the ValueMember field as its value.
        ''' </summary>
        Public Sub Requery()
            Dim settings As ListViewPopulationSettings = PopulationDataSourceSettings
            Dim e As New ListPopulatingEventArgs(settings.ParameterTypes())
            RaiseEvent ListPopulating(e)
            Dim source As BusinessLayerBase = settings.Execute(e.Parameters.Select(Function(p) p.Value).ToArray())
            BeginUpdate()
            Items.Clear()
            For Each row As DataRow In source.CurrentDataTable.Rows
                Dim item As New ListViewItem(settings.Format(row, settings.FormatColumns(0).FormatString))
                For Each column As ListViewPopulationColumn In settings.FormatColumns.Skip(1)
                    item.SubItems.Add(settings.Format(row, column.FormatString))
                Next
                item.Tag = row(settings.ValueMember)
                Items.Add(item)
            Next
            EndUpdate()
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If AutoNavigateToSelectedRecord Then NavigateToSelected()
        End Sub

        Private Function NavigateToSelected() As Boolean
            Return SelectedItems.Count > 0 AndAlso BusinessObject.NavigateToPrimaryKey(SelectedItems(0).Tag)
        End Function

        Private Sub AddRecord(ByVal sender As Object, ByVal e As EventArgs)
            BusinessObject.Add()
            ChildForm.ShowDialog()
            Requery()
        End Sub

        Private Sub EditRecord(ByVal sender As Object, ByVal e As EventArgs)
            If Not NavigateToSelected() Then Return
            BusinessObject.Edit()
            ChildForm.ShowDialog()
            Requery()
        End Sub

        Private Sub DeleteRecord(ByVal sender As Object, ByVal e As EventArgs)
            If Not NavigateToSelected() Then Return
            BusinessObject.DeleteCurrentRow()
            Requery()
        End Sub

    End Class

    ''' <summary>
    ''' Names a field of the parent form whose business object the child form's field gets:
    ''' "FormClass._fieldName".
    ''' </summary>
    Public Class BusinessObjectTranslationItem
        Public Property SourceBusinessObject As String
        Public Property DestinationBusinessObject As String
    End Class

    Public Class ChildFormDialog
        Inherits Component

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property BusinessObjectTranslations As New List(Of BusinessObjectTranslationItem)
        ''' <summary>Full name of the child form's class.</summary>
        Public Property ChildForm As String
        Public Property ParentForm As Form

        ''' <summary>
        ''' Creates the child form, hands it the parent form's business objects that the translations
        ''' name, and shows it modally over the parent form.
        ''' </summary>
        Public Function ShowDialog() As DialogResult
            Using child As StandardForm = CType(Activator.CreateInstance(ListPopulationSettings.FindType(ChildForm)), StandardForm)
                For Each translation As BusinessObjectTranslationItem In BusinessObjectTranslations
                    Dim source As FieldInfo = FormField(ParentForm, translation.SourceBusinessObject)
                    Dim destination As FieldInfo = FormField(child, translation.DestinationBusinessObject)
                    Dim own As BusinessLayer = CType(destination.GetValue(child), BusinessLayer)
                    Dim handed As BusinessLayer = CType(source.GetValue(ParentForm), BusinessLayer)
                    destination.SetValue(child, handed)
                    child.ReplaceBusinessObject(own, handed)
                Next
                Return child.ShowDialog(ParentForm)
            End Using
        End Function

        Private Shared Function FormField(ByVal form As Form, ByVal name As String) As FieldInfo
            Return form.GetType().GetField(name.Substring(name.LastIndexOf("."c) + 1), BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        End Function

    End Class

End Namespace
