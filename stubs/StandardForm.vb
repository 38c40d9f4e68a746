' Stand-in for the maintenance form of the application framework that the program imports, which no
' registry serves: a form that loads, saves and undoes its business objects, with the tool strip
' that moves through and maintains them.
Imports System.Reflection
Imports MicroFour.StrataFrame.Business
Imports MicroFour.StrataFrame.UI

Namespace UI.Windows.Forms

    Public Class StandardForm
        Inherits Form

        ''' <summary>The business object that the maintenance tool strip moves through.</summary>
        Public Property PrimaryBusinessObject As BusinessLayer

        ''' <summary>Raised whenever one of the form's business objects changes.</summary>
        Friend Event BusinessObjectsChanged()

        ''' <summary>
        ''' The business objects in the form's fields, parents before their children.
        ''' </summary>
        Friend Function BusinessObjects() As List(Of BusinessLayer)
            Return Me.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Select(Function(field) TryCast(field.GetValue(Me), BusinessLayer)).Where(Function(bo) bo IsNot Nothing).Distinct().OrderBy(Function(bo) Depth(bo)).ToList()
        End Function

        Private Shared Function Depth(ByVal businessObject As BusinessLayer) As Integer
            Return If(businessObject.ParentBusinessObject Is Nothing, 0, 1 + Depth(businessObject.ParentBusinessObject))
        End Function

        Friend ReadOnly Property IsEditing As Boolean
            Get
                Return BusinessObjects().Any(Function(bo) bo.EditingState <> BusinessEditingState.Idle)
            End Get
        End Property

        Friend ReadOnly Property IsDirty As Boolean
            Get
                Return BusinessObjects().Any(Function(bo) bo.IsDirty)
            End Get
        End Property

        ''' <summary>
        ''' Raises ParentFormLoading on the business objects whose ParentContainer is this form, then
        ''' fills the lists that populate on form load.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            For Each bo As BusinessLayer In BusinessObjects()
                AddHandler bo.DataChanged, AddressOf OnBusinessObjectChanged
                If bo.ParentContainer Is Me Then bo.RaiseParentFormLoading()
            Next
            For Each control As Control In AllControls(Me)
                If TypeOf control Is ComboBox AndAlso CType(control, ComboBox).PopulationDataSourceSettings IsNot Nothing Then CType(control, ComboBox).Populate()
                If TypeOf control Is ListView AndAlso CType(control, ListView).PopulateOnFormLoad <> PopulateOnLoadOptions.None Then CType(control, ListView).Requery()
            Next
            MyBase.OnLoad(e)
            OnBusinessObjectChanged()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                For Each bo As BusinessLayer In BusinessObjects()
                    RemoveHandler bo.DataChanged, AddressOf OnBusinessObjectChanged
                Next
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private Sub OnBusinessObjectChanged()
            RaiseEvent BusinessObjectsChanged()
        End Sub

        Private Shared Iterator Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
            For Each control As Control In parent.Controls
                Yield control
                For Each child As Control In AllControls(control)
                    Yield child
                Next
            Next
        End Function

        ''' <summary>
        ''' Points every control that shows one business object, and PrimaryBusinessObject, at another.
        ''' </summary>
        Friend Sub ReplaceBusinessObject(ByVal previous As BusinessLayer, ByVal replacement As BusinessLayer)
            If PrimaryBusinessObject Is previous Then PrimaryBusinessObject = replacement
            For Each control As Control In AllControls(Me)
                If TypeOf control Is IBusinessBindable AndAlso CType(control, IBusinessBindable).BusinessObject Is previous Then CType(control, IBusinessBindable).BusinessObject = replacement
                If TypeOf control Is ListView AndAlso CType(control, ListView).BusinessObject Is previous Then CType(control, ListView).BusinessObject = replacement
            Next
        End Sub

        ''' <summary>
        ''' Writes what the user typed, then saves every changed business object, parents first. A
        ''' value that can't be written stops the save.
        ''' </summary>
        Friend Sub Save()
            For Each control As Control In AllControls(Me)
                If TypeOf control Is IBusinessBindable AndAlso Not CType(control, IBusinessBindable).FieldBinding.Write() Then Return
            Next
            For Each bo As BusinessLayer In BusinessObjects().Where(AddressOf IsChanging)
                bo.Save()
            Next
        End Sub

        Friend Sub Undo()
            For Each bo As BusinessLayer In BusinessObjects().Where(AddressOf IsChanging)
                bo.Undo()
            Next
        End Sub

        Private Shared Function IsChanging(ByVal businessObject As BusinessLayer) As Boolean
            Return businessObject.IsDirty OrElse businessObject.EditingState <> BusinessEditingState.Idle
        End Function

    End Class

End Namespace
