' Stand-in for the bound controls of the application framework that the program imports, which no
' registry serves. Each binds one property to a business object field with Windows Forms binding,
' shows the current row after every change of the object, writes what the user changed back, and is
' read-only while the object is neither adding nor editing.
Imports MicroFour.StrataFrame.Business
Imports MicroFour.StrataFrame.UI

Namespace UI.Windows.Forms

    <AttributeUsage(AttributeTargets.Property)>
    Public Class BusinessFieldDisplayInEditorAttribute
        Inherits Attribute
    End Class

    Friend Interface IBusinessBindable
        Property BusinessObject As BusinessLayer
        Property BindingField As String
        Property IgnoreManageReadOnlyState As Boolean
        ReadOnly Property FieldBinding As FieldBinding
    End Interface

    ''' <summary>
    ''' The binding of one control property to the field its control names.
    ''' </summary>
    Friend NotInheritable Class FieldBinding

        Private ReadOnly _Control As Control
        Private ReadOnly _PropertyName As String
        Private _BusinessObject As BusinessLayer
        Private _Shown As Object
        Friend Deferred As Boolean
        Friend FormatString As String = String.Empty
        Friend NullValue As Object

        Friend Sub New(ByVal control As Control, ByVal propertyName As String)
            _Control = control
            _PropertyName = propertyName
            AddHandler control.Validated, Sub(sender, e) Write()
            AddHandler control.Disposed, Sub(sender, e) BusinessObject = Nothing
        End Sub

        Friend Property BusinessObject As BusinessLayer
            Get
                Return _BusinessObject
            End Get
            Set(ByVal value As BusinessLayer)
                If _BusinessObject IsNot Nothing Then RemoveHandler _BusinessObject.DataChanged, AddressOf Refresh
                _BusinessObject = value
                If value IsNot Nothing Then AddHandler value.DataChanged, AddressOf Refresh
                Bind()
            End Set
        End Property

        Private ReadOnly Property Bindable As IBusinessBindable
            Get
                Return CType(_Control, IBusinessBindable)
            End Get
        End Property

        Private ReadOnly Property ControlValue As Object
            Get
                Return TypeDescriptor.GetProperties(_Control)(_PropertyName).GetValue(_Control)
            End Get
        End Property

        Friend Sub Bind()
            _Control.DataBindings.Clear()
            If Deferred OrElse _BusinessObject Is Nothing OrElse String.IsNullOrEmpty(Bindable.BindingField) Then Return
            Dim binding As New Binding(_PropertyName, _BusinessObject, Bindable.BindingField, True, DataSourceUpdateMode.Never) With {.FormatString = FormatString}
            If NullValue IsNot Nothing Then
                AddHandler binding.Format, Sub(sender, e) If Equals(e.Value, NullValue) Then e.Value = String.Empty
                AddHandler binding.Parse, Sub(sender, e) If Equals(e.Value, String.Empty) Then e.Value = NullValue
            End If
            _Control.DataBindings.Add(binding)
            Refresh()
        End Sub

        Friend Sub Refresh()
            If _Control.DataBindings.Count = 0 Then Return
            _Control.DataBindings(0).ReadValue()
            _Shown = ControlValue
            If Bindable.IgnoreManageReadOnlyState Then Return
            Dim locked As Boolean = _BusinessObject.EditingState = BusinessEditingState.Idle
            If TypeOf _Control Is TextBoxBase Then
                CType(_Control, TextBoxBase).ReadOnly = locked
            Else
                _Control.Enabled = Not locked
            End If
        End Sub

        ''' <summary>
        ''' Writes the control's value to the field where the user changed it. An error in doing so
        ''' goes the way of every error on the UI thread, the control shows the field again, and
        ''' False is returned.
        ''' </summary>
        Friend Function Write() As Boolean
            If _Control.DataBindings.Count = 0 OrElse Equals(ControlValue, _Shown) Then Return True
            Dim written As Boolean = True
            Try
                _Control.DataBindings(0).WriteValue()
            Catch ex As Exception
                System.Windows.Forms.Application.OnThreadException(ex)
                written = False
            End Try
            Refresh()
            Return written
        End Function

    End Class

    Public Class Label
        Inherits System.Windows.Forms.Label

        Public Property IgnoreManageReadOnlyState As Boolean
        Public Property ParentContainer As ContainerControl
    End Class

    Public Class Textbox
        Inherits System.Windows.Forms.TextBox
        Implements IBusinessBindable

        Friend ReadOnly Property FieldBinding As FieldBinding Implements IBusinessBindable.FieldBinding

        Public Sub New()
            FieldBinding = New FieldBinding(Me, "Text")
        End Sub

        Public Property BusinessObject As BusinessLayer Implements IBusinessBindable.BusinessObject
            Get
                Return FieldBinding.BusinessObject
            End Get
            Set(ByVal value As BusinessLayer)
                FieldBinding.BusinessObject = value
            End Set
        End Property

        Public Property BindingField As String Implements IBusinessBindable.BindingField
        Public Property IgnoreManageReadOnlyState As Boolean Implements IBusinessBindable.IgnoreManageReadOnlyState
        Public Property BindingEditable As Boolean
        Public Property BusinessObjectEvaluated As Boolean
    End Class

    ''' <summary>
    ''' A text box for a date, shown as a short date. It binds once its initialization has ended.
    ''' It shows 01/01/1800, the date that stands for none, as an empty box, and writes it for one.
    ''' </summary>
    Public Class DateBox
        Inherits Textbox
        Implements ISupportInitialize

        Public Sub New()
            FieldBinding.FormatString = "d"
            FieldBinding.NullValue = New DateTime(1800, 1, 1)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            FieldBinding.Deferred = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            FieldBinding.Deferred = False
            FieldBinding.Bind()
        End Sub
    End Class

    ''' <summary>
    ''' A combo box whose items come from a business object (PopulationDataSourceSettings) and whose
    ''' selected value is bound to a field.
    ''' </summary>
    Public Class ComboBox
        Inherits System.Windows.Forms.ComboBox
        Implements IBusinessBindable

        Friend ReadOnly Property FieldBinding As FieldBinding Implements IBusinessBindable.FieldBinding

        Public Sub New()
            FieldBinding = New FieldBinding(Me, "SelectedValue")
        End Sub

        Public Property BusinessObject As BusinessLayer Implements IBusinessBindable.BusinessObject
            Get
                Return FieldBinding.BusinessObject
            End Get
            Set(ByVal value As BusinessLayer)
                FieldBinding.BusinessObject = value
            End Set
        End Property

        Public Property BindingField As String Implements IBusinessBindable.BindingField
        Public Property IgnoreManageReadOnlyState As Boolean Implements IBusinessBindable.IgnoreManageReadOnlyState
        Public Property BusinessObjectEvaluated As Boolean
        Public Property ParentContainer As ContainerControl
        Public Property PopulationDataSourceSettings As ListPopulationSettings
        Public Property PopulationType As ListPopulationType

        ''' <summary>
        ''' One item for each row of the populating business object: FormatString over the display
        ''' fields, with the ValueMember field as its value.
        ''' </summary>
        Friend Sub Populate()
            Dim settings As ListPopulationSettings = PopulationDataSourceSettings
            Dim items As List(Of ListItem) = settings.Execute(New Object() {}).CurrentDataTable.Rows.Cast(Of DataRow)().Select(Function(row) New ListItem(settings.Format(row, settings.FormatString), row(settings.ValueMember))).ToList()
            DisplayMember = "Text"
            ValueMember = "Value"
            DataSource = items
            FieldBinding.Refresh()
        End Sub

        Friend Class ListItem
            Friend Sub New(ByVal text As String, ByVal value As Object)
                Me.Text = text
                Me.Value = value
            End Sub

            Public ReadOnly Property Text As String
            Public ReadOnly Property Value As Object
        End Class
    End Class

End Namespace
