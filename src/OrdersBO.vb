' Maps the Orders table in the dbo schema of the StrataFrameSample database onto a StrataFrame
' business object, exposing each of its seven columns as a typed property that reads and writes
' CurrentRow. Column metadata (names, DbTypes, native SQL types, lengths, enum mapping and
' property descriptors) is built once in the shared constructor and kept in shared fields that
' every instance returns from its overrides. Those lists, the enum, the schema array and the
' descriptor Select Case blocks must all stay in step. Each constructor runs InitializeComponent
' to set row-version concurrency on or_Version and then AddHandlers, which wires default values
' for new rows and the per-row rule check. Field security requests flow through
' CreateNewFieldSecurityEventArgs and OnCheckFieldSecurity into a typed CheckFieldSecurity event.
Imports System.ComponentModel
Imports MicroFour.StrataFrame.Business
Imports MicroFour.StrataFrame.Data
Imports MicroFour.StrataFrame.Security
''' <summary>
''' Serializable works together with the protected constructor that takes SerializationInfo, which
''' hands the saved state to the base class.
''' </summary>
<Serializable()> _
Public Class OrdersBO
    Inherits BusinessLayer

#Region " FieldNames "

    ''' <summary>
    ''' Has one member per column plus CUSTOM_FIELD. A new column needs a member here and matching
    ''' entries in every shared dictionary, in AllFieldNames, in the schema array and in both
    ''' descriptor Select Case blocks.
    ''' </summary>
    Public Enum OrdersBOFieldNames
        or_pk
        or_cust_pk
        or_ponumber
        or_Created
        or_Version
        ReceivedDate
        or_TotalQuantity
        ''' <summary>
        ''' CUSTOM_FIELD has no column behind it. It appears only in _FieldEnums, and the descriptor
        ''' GetValue and SetValue throw for it.
        ''' </summary>
        CUSTOM_FIELD
    End Enum

#End Region


#Region " Private fields "


#End Region


#Region " Override inherited properties from the BusinessLayer object here to add info "


    ''' <summary>
    ''' Passes straight through to the base. The attributes hide it from the property grid and stop
    ''' the designer writing it into generated code.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property RequiredFields() As RequiredFieldsCollection
        Get
            Return MyBase.RequiredFields
        End Get
        Set(ByVal value As RequiredFieldsCollection)
            MyBase.RequiredFields = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same pass-through to the base and is hidden from the designer in the same way as
    ''' RequiredFields.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property ParentRelationship() As IBusinessParentRelationship
        Get
            Return MyBase.ParentRelationship
        End Get
        Set(ByVal value As IBusinessParentRelationship)
            MyBase.ParentRelationship = value
        End Set
    End Property


#End Region

#Region " Database Information "

    ''' <summary>
    ''' Bracketed, comma-separated column list in the same order as CreateTableSchema and
    ''' _AllFieldsList. CUSTOM_FIELD is left out because no column backs it.
    ''' </summary>
    Protected Overrides ReadOnly Property AllFieldNames() As String
        Get
            Return "[or_pk],[or_cust_pk],[or_ponumber],[or_Created],[or_Version],[ReceivedDate],[or_TotalQuantity]"
        End Get
    End Property

    Public Overrides ReadOnly Property Database() As String
        Get
            Return "StrataFrameSample"
        End Get
    End Property
    ' This is declared outside to prevent recreation for every instance, even though this causes it to be shared between all instances
    Private Shared _PrimaryKeyFields() As String = New String() {"or_pk"}
    ''' <summary>
    ''' Returns the shared array itself, not a copy, so writing into it would change the key list
    ''' for every instance.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFields() As String()
        Get
            Return _PrimaryKeyFields
        End Get
    End Property
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return "Orders"
        End Get
    End Property
    Public Overrides ReadOnly Property TableSchema() As String
        Get
            Return "dbo"
        End Get
    End Property


    ''' <summary>
    ''' Dim Columns(6) sets an upper bound of 6, so the array has seven slots, indexes 0 to 6, one
    ''' per column in AllFieldNames order. Adding a column means raising this bound too.
    ''' </summary>
    Protected Overrides Function CreateTableSchema() As System.Data.DataColumn()
        Dim Columns(6) As System.Data.DataColumn
        Columns(0) = New System.Data.DataColumn("or_pk", GetType(Int32))
        Columns(1) = New System.Data.DataColumn("or_cust_pk", GetType(Int32))
        Columns(2) = New System.Data.DataColumn("or_ponumber", GetType(String))
        Columns(3) = New System.Data.DataColumn("or_Created", GetType(Date))
        Columns(4) = New System.Data.DataColumn("or_Version", GetType(Int32))
        Columns(5) = New System.Data.DataColumn("ReceivedDate", GetType(Date))
        Columns(6) = New System.Data.DataColumn("or_TotalQuantity", GetType(Double))
        Return Columns
    End Function

#End Region

#Region " Business Rules "

    ' AddBrokenRuleByKey should be used when the ErrorMessage is from the resx file
    ' AddBrokenRule should be used when the error message is static text

    Protected Overloads Sub AddBrokenRule(ByVal Field As OrdersBOFieldNames, ByVal ErrorMessage As String)
        ' The enum overloads take an OrdersBOFieldNames member instead of a column string. They
        ' and the string overloads forward their arguments unchanged to the base.
        MyBase.AddBrokenRule(Field, ErrorMessage)
    End Sub

    ''' <summary>
    ''' The string overload accepts names outside the enum.
    ''' </summary>
    Protected Overloads Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)
        MyBase.AddBrokenRule(FieldName, ErrorMessage)
    End Sub

    Protected Overloads Sub AddBrokenRuleByKey(ByVal Field As OrdersBOFieldNames, ByVal ErrorMessageKey As String)
        MyBase.AddBrokenRuleByKey(Field, ErrorMessageKey)
    End Sub

    Protected Overloads Sub AddBrokenRuleByKey(ByVal FieldName As String, ByVal ErrorMessageKey As String)
        MyBase.AddBrokenRuleByKey(FieldName, ErrorMessageKey)
    End Sub

    ''' <summary>
    ''' The shared fields from here down are filled once by the shared constructor and shared by all
    ''' instances. Each override returns the same object rather than a copy.
    ''' </summary>
    Private Shared _AllFieldsList As List(Of String)
    Public Overrides ReadOnly Property AllFieldsList() As List(Of String)
        Get
            Return _AllFieldsList
        End Get
    End Property

    Private Shared _FieldDbTypes As Dictionary(Of String, DbType)
    Public Overrides ReadOnly Property FieldDbTypes() As Dictionary(Of String, DbType)
        Get
            Return _FieldDbTypes
        End Get
    End Property


    ''' <summary>
    ''' Holds eight entries, one more than the other maps, because CUSTOM_FIELD is included.
    ''' </summary>
    Private Shared _FieldEnums As BusinessLayerFieldEnumDictionary
    Public Overrides ReadOnly Property FieldEnums() As BusinessLayerFieldEnumDictionary
        Get
            Return _FieldEnums
        End Get
    End Property

    ''' <summary>
    ''' Gives the character limit per field: 25 for or_ponumber and 0 for each non-string field.
    ''' </summary>
    Private Shared _FieldLengths As Dictionary(Of String, Int32)
    Public Overrides ReadOnly Property FieldLengths() As Dictionary(Of String, Int32)
        Get
            Return _FieldLengths
        End Get
    End Property
    ''' <summary>
    ''' Stores SqlDbType values widened to Int32, so a reader must cast them back to SqlDbType.
    ''' </summary>
    Private Shared _FieldNativeDbTypes As Dictionary(Of String, Int32)
    Public Overrides ReadOnly Property FieldNativeDbTypes() As Dictionary(Of String, Int32)
        Get
            Return _FieldNativeDbTypes
        End Get
    End Property
    ''' <summary>
    ''' Created empty in the shared constructor, so no field has a permission key entry.
    ''' </summary>
    Private Shared _FieldPermissionKeys As Dictionary(Of String, String)

    Public Overrides ReadOnly Property FieldPermissionKeys() As Dictionary(Of String, String)
        Get
            Return _FieldPermissionKeys
        End Get
    End Property 

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Set_Or_pkDesc type: System.Int32Size: 4PrimaryKey: True
    ''' </summary>
    <Description("or_pk")> _
    <MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property or_pk() As Int32
        Get
            ' CurrentRow.Item returns Object, and the implicit conversion to Int32 throws on
            ' DBNull. This getter, like the other plain ones, expects the column to hold a value.
            Return CurrentRow.Item("or_pk")
        End Get
        Set(ByVal Value As Int32)
            ' Writes only to the in-memory current row.
            CurrentRow.Item("or_pk") = Value
        End Set
    End Property

    ''' <summary>
    ''' Set_or_cust_pkDesc type: System.Int32Size: 4PrimaryKey: False
    ''' </summary>
    <Description("or_cust_pk")> _
    <MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property or_cust_pk() As Int32
        Get
            Return CurrentRow.Item("or_cust_pk")
        End Get
        Set(ByVal Value As Int32)
            CurrentRow.Item("or_cust_pk") = Value
        End Set
    End Property

    ''' <summary>
    ''' Set_or_ponumberLength: 25Desc type: System.StringSize: 25PrimaryKey: False
    ''' </summary>
    <Description("or_ponumber")> _
    <MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property or_ponumber() As String
        Get
            Return CurrentRow.Item("or_ponumber")
        End Get
        Set(ByVal Value As String)
            CurrentRow.Item("or_ponumber") = Value
        End Set
    End Property

    ''' <summary>
    ''' Set_or_CreatedDesc type: System.DateTimeSize: 8PrimaryKey: False
    ''' </summary>
    <Description("or_Created")> _
    <MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property or_Created() As Date
        Get
            Return CurrentRow.Item("or_Created")
        End Get
        Set(ByVal Value As Date)
            CurrentRow.Item("or_Created") = Value
        End Set
    End Property

    ''' <summary>
    ''' Set_or_VersionDesc type: System.Int32Size: 4PrimaryKey: False
    ''' </summary>
    <Description("or_Version")> _
    <MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property or_Version() As Int32
        Get
            ' or_Version is the column named as RowVersionOrTimestampColumn in
            ' InitializeComponent, which pairs it with the OptimisticAutoIncrement concurrency
            ' option.
            Return CurrentRow.Item("or_Version")
        End Get
        Set(ByVal Value As Int32)
            CurrentRow.Item("or_Version") = Value
        End Set
    End Property

    ''' <summary>
    ''' Set_ReceivedDateDesc type: System.DateTimeSize: 8PrimaryKey: False
    ''' </summary>
    <Description("ReceivedDate")> _
    <MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ReceivedDate() As Date
        Get
            ' The raw Object is read first so that DBNull can be tested before any conversion to
            ' Date.
            Dim ReturnVal As Object = CurrentRow.Item("ReceivedDate")
            If ReturnVal Is DBNull.Value Then
                ' A null column reads as 1 January 1800; the string gives the same date whether
                ' parsed as month/day or day/month. For example, an order with no received date
                ' returns this sentinel instead of throwing.
                Return DateTime.Parse("01/01/1800")
            Else
                Return ReturnVal
            End If
        End Get
        Set(ByVal Value As Date)
            ' Mirrors the getter: assigning 1 January 1800 stores DBNull, so reading a null value
            ' and writing it back keeps the column null. Any other date is stored as given.
            If Value <> DateTime.Parse("01/01/1800") Then
                CurrentRow.Item("ReceivedDate") = Value
            Else
                CurrentRow.Item("ReceivedDate") = DBNull.Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set_or_TotalQuantityDesc type: System.DoubleSize: 8PrimaryKey: False
    ''' </summary>
    <Description("or_TotalQuantity")> _
    <MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property or_TotalQuantity() As Double
        Get
            ' A DBNull here fails the implicit conversion to Double. New rows get 0 from
            ' OrdersBO_SetDefaultValues.
            Return CurrentRow.Item("or_TotalQuantity")
        End Get
        Set(ByVal Value As Double)
            CurrentRow.Item("or_TotalQuantity") = Value
        End Set
    End Property

#End Region

#Region " Field Security "

    ''' <summary>
    ''' Returns the enum type whose members are passed as Field to CreateNewFieldSecurityEventArgs.
    ''' </summary>
    Public Overrides Function GetFieldEnumType() As System.Type
        Return GetType(OrdersBOFieldNames)
    End Function

    Protected Overrides Function CreateNewFieldSecurityEventArgs( _
        ByVal Field As System.Enum, ByVal CustomField As String, _
        ByVal PermissionKey As String, ByVal Perm As PermissionInfo) As CheckFieldSecurityEventArgsBase

        ' Builds args typed to OrdersBOFieldNames. OnCheckFieldSecurity relies on this, because
        ' its CType succeeds only on args of this type.
        Return New CheckFieldSecurityEventArgs(Of OrdersBOFieldNames)(Field, CustomField, PermissionKey, Perm)

    End Function

    ''' <summary>
    ''' Shadows hides the base event, so handlers receive typed args exposing OrdersBOFieldNames
    ''' members.
    ''' </summary>
    Public Shadows Event CheckFieldSecurity(ByVal sender As Object, ByVal e As CheckFieldSecurityEventArgs(Of OrdersBOFieldNames))

    Protected Overrides Sub OnCheckFieldSecurity(ByVal e As CheckFieldSecurityEventArgsBase)
        ' An args object not created by CreateNewFieldSecurityEventArgs would make this CType
        ' throw InvalidCastException.
        RaiseEvent CheckFieldSecurity(Me, CType(e, CheckFieldSecurityEventArgs(Of OrdersBOFieldNames)))
    End Sub


#End Region

#Region " PropertyDescriptors "

    ''' <summary>
    ''' Shared, so one flag serves all instances in the process.
    ''' </summary>
    Private Shared _AreCustomDescriptorsEvaluated As Boolean = False

    ''' <summary>
    ''' Describes one enum field and dispatches by Select Case to the matching typed property.
    ''' Binding therefore goes through the same conversions as the properties, including the
    ''' ReceivedDate sentinel.
    ''' </summary>
    Private Class FieldDescriptor
        Inherits FieldPropertyDescriptor(Of OrdersBOFieldNames)
        Private Shared _ComponentType As Type = GetType(OrdersBO)

        Public Sub New(ByVal field As OrdersBOFieldNames, ByVal fieldType As Type)
            MyBase.New(field, fieldType)
        End Sub

        Public Overrides Function GetValue(ByVal component As Object) As Object
            ' component must be an OrdersBO, since CType throws for any other object.
            ' CUSTOM_FIELD, or any value outside the enum, reaches Case Else.
            Select Case Field
                Case OrdersBOFieldNames.or_pk
                    Return CType(component, OrdersBO).or_pk
                Case OrdersBOFieldNames.or_cust_pk
                    Return CType(component, OrdersBO).or_cust_pk
                Case OrdersBOFieldNames.or_ponumber
                    Return CType(component, OrdersBO).or_ponumber
                Case OrdersBOFieldNames.or_Created
                    Return CType(component, OrdersBO).or_Created
                Case OrdersBOFieldNames.or_Version
                    Return CType(component, OrdersBO).or_Version
                Case OrdersBOFieldNames.ReceivedDate
                    Return CType(component, OrdersBO).ReceivedDate
                Case OrdersBOFieldNames.or_TotalQuantity
                    Return CType(component, OrdersBO).or_TotalQuantity
                Case Else
                    Throw New BusinessLayerException("Field not supported.")
            End Select
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            Select Case Field
                Case OrdersBOFieldNames.or_pk
                    ' value arrives as Object and is converted implicitly to the property type, so
                    ' a value that cannot convert throws at the assignment.
                    CType(component, OrdersBO).or_pk = value
                Case OrdersBOFieldNames.or_cust_pk
                    CType(component, OrdersBO).or_cust_pk = value
                Case OrdersBOFieldNames.or_ponumber
                    CType(component, OrdersBO).or_ponumber = value
                Case OrdersBOFieldNames.or_Created
                    CType(component, OrdersBO).or_Created = value
                Case OrdersBOFieldNames.or_Version
                    CType(component, OrdersBO).or_Version = value
                Case OrdersBOFieldNames.ReceivedDate
                    ' Nothing converts to the default Date of 1 January 0001. That is not the
                    ' sentinel, so it is written as a real date, not DBNull.
                    CType(component, OrdersBO).ReceivedDate = value
                Case OrdersBOFieldNames.or_TotalQuantity
                    CType(component, OrdersBO).or_TotalQuantity = value
                Case Else
                    Throw New BusinessLayerException("Field not supported.")
            End Select
        End Sub

        Public Overrides ReadOnly Property ComponentType() As Type
            Get
                ' Returns the OrdersBO type cached once in the shared _ComponentType.
                Return _ComponentType
            End Get
        End Property
    End Class


    Protected Overrides ReadOnly Property AreCustomDescriptorsEvaluated() As Boolean
        Get
            ' Return the current value and then force it to True so that 
            ' we don't jump into the section of code that provides this
            ' functionality in the FieldPropertyDescriptor property
            Dim oldValue As Boolean = _AreCustomDescriptorsEvaluated
            ' Because the flag is shared, only the first read in the whole process returns False.
            ' Every later read, on any instance, returns True.
            _AreCustomDescriptorsEvaluated = True
            Return oldValue
        End Get
    End Property
    Private Shared _PropertyDescriptors As PropertyDescriptorDictionary

    Protected Overrides ReadOnly Property PropertyDescriptors() As PropertyDescriptorDictionary
        Get
            Return _PropertyDescriptors
        End Get
    End Property

    ''' <summary>
    ''' Runs once, before the class is first used, and fills every shared map. Each map lists the
    ''' seven columns in one order, and its string keys must match the column names exactly.
    ''' </summary>
    Shared Sub New()
        ' Capacity 12 is only an initial size; seven descriptors are added.
        _PropertyDescriptors = New PropertyDescriptorDictionary(12)
        _PropertyDescriptors.Add("or_pk", New FieldDescriptor(OrdersBOFieldNames.or_pk, GetType(Int32)))
        _PropertyDescriptors.Add("or_cust_pk", New FieldDescriptor(OrdersBOFieldNames.or_cust_pk, GetType(Int32)))
        _PropertyDescriptors.Add("or_ponumber", New FieldDescriptor(OrdersBOFieldNames.or_ponumber, GetType(String)))
        _PropertyDescriptors.Add("or_Created", New FieldDescriptor(OrdersBOFieldNames.or_Created, GetType(Date)))
        _PropertyDescriptors.Add("or_Version", New FieldDescriptor(OrdersBOFieldNames.or_Version, GetType(Int32)))
        _PropertyDescriptors.Add("ReceivedDate", New FieldDescriptor(OrdersBOFieldNames.ReceivedDate, GetType(Date)))
        _PropertyDescriptors.Add("or_TotalQuantity", New FieldDescriptor(OrdersBOFieldNames.or_TotalQuantity, GetType(Double)))
        ' The list order here defines the field order reported through AllFieldsList.
        _AllFieldsList = New List(Of String)(7)
        _AllFieldsList.Add("or_pk")
        _AllFieldsList.Add("or_cust_pk")
        _AllFieldsList.Add("or_ponumber")
        _AllFieldsList.Add("or_Created")
        _AllFieldsList.Add("or_Version")
        _AllFieldsList.Add("ReceivedDate")
        _AllFieldsList.Add("or_TotalQuantity")
        _FieldDbTypes = New Dictionary(Of String, DbType)(7)
        _FieldDbTypes.Add("or_pk", DbType.Int32)
        _FieldDbTypes.Add("or_cust_pk", DbType.Int32)
        _FieldDbTypes.Add("or_ponumber", DbType.String)
        _FieldDbTypes.Add("or_Created", DbType.DateTime)
        _FieldDbTypes.Add("or_Version", DbType.Int32)
        _FieldDbTypes.Add("ReceivedDate", DbType.DateTime)
        _FieldDbTypes.Add("or_TotalQuantity", DbType.Double)
        ' Capacity 8 fits the seven columns plus CUSTOM_FIELD.
        _FieldEnums = New BusinessLayerFieldEnumDictionary(8)
        _FieldEnums.Add("or_pk", OrdersBOFieldNames.or_pk)
        _FieldEnums.Add("or_cust_pk", OrdersBOFieldNames.or_cust_pk)
        _FieldEnums.Add("or_ponumber", OrdersBOFieldNames.or_ponumber)
        _FieldEnums.Add("or_Created", OrdersBOFieldNames.or_Created)
        _FieldEnums.Add("or_Version", OrdersBOFieldNames.or_Version)
        _FieldEnums.Add("ReceivedDate", OrdersBOFieldNames.ReceivedDate)
        _FieldEnums.Add("or_TotalQuantity", OrdersBOFieldNames.or_TotalQuantity)
        _FieldEnums.Add("CUSTOM_FIELD", OrdersBOFieldNames.CUSTOM_FIELD)
        _FieldLengths = New Dictionary(Of String, Int32)(7)
        _FieldLengths.Add("or_pk", 0)
        _FieldLengths.Add("or_cust_pk", 0)
        ' 25 matches the length recorded in the or_ponumber property summary.
        _FieldLengths.Add("or_ponumber", 25)
        _FieldLengths.Add("or_Created", 0)
        _FieldLengths.Add("or_Version", 0)
        _FieldLengths.Add("ReceivedDate", 0)
        _FieldLengths.Add("or_TotalQuantity", 0)

        ' Each field keeps the same order as the other dictionaries.
        _FieldNativeDbTypes = New Dictionary(Of String, Int32)(7)
        _FieldNativeDbTypes.Add("or_pk", SqlDbType.Int)
        _FieldNativeDbTypes.Add("or_cust_pk", SqlDbType.Int)
        _FieldNativeDbTypes.Add("or_ponumber", SqlDbType.NVarChar)
        _FieldNativeDbTypes.Add("or_Created", SqlDbType.DateTime)
        _FieldNativeDbTypes.Add("or_Version", SqlDbType.Int)
        _FieldNativeDbTypes.Add("ReceivedDate", SqlDbType.DateTime)
        ' Float is the 8-byte SQL Server floating type, matching the Double column and
        ' DbType.Double.
        _FieldNativeDbTypes.Add("or_TotalQuantity", SqlDbType.Float)

        _FieldPermissionKeys = New Dictionary(Of String, String)(7)

    End Sub

#End Region


#Region " Constructors "

    ''' <summary>
    ''' All three constructors end with InitializeComponent then AddHandlers, so the concurrency
    ''' settings are in place before the handlers attach.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Sub New()
        InitializeComponent()
        AddHandlers()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' Registers with the container before initialization. Passing Nothing throws here, before
        ' InitializeComponent runs.
        Container.Add(Me)
        InitializeComponent()
        AddHandlers()
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' The base restores the serialized state first, then the same setup as the other
        ' constructors runs.
        MyBase.New(info, context)
        InitializeComponent()
        AddHandlers()
    End Sub

#Region " Component Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Me.RowVersionOrTimestampColumn = "or_Version"
        Me.UpdateConcurrencyType = MicroFour.StrataFrame.Data.ConcurrencyTypeOptions.OptimisticAutoIncrement
    End Sub

    ''' <summary>
    ''' Dispose checks this for Nothing before releasing it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is released only when disposing is True, as on an explicit Dispose call. The
        ' base Dispose runs in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    Private Sub AddHandlers()
        ' Each constructor calls AddHandlers once. A second call would attach every handler twice,
        ' so each would run twice per event.
        AddHandler Me.CheckRulesOnCurrentRow, AddressOf OrdersBO_CheckRulesOnCurrentRow
        AddHandler Me.SetDefaultValues, AddressOf OrdersBO_SetDefaultValues
    End Sub

#End Region


    ''' <summary>
    ''' Seeds a new row with a quantity of 0 and or_Created set to Today, which is the current date
    ''' with a midnight time. The stored creation value therefore has no time of day.
    ''' </summary>
    Private Sub OrdersBO_SetDefaultValues()
        or_TotalQuantity = 0
        or_Created = Today
    End Sub

    ''' <summary>
    ''' Attached to CheckRulesOnCurrentRow in AddHandlers. As written, it records no broken rules.
    ''' </summary>
    Private Sub OrdersBO_CheckRulesOnCurrentRow(ByVal e As CheckRulesEventArgs)

    End Sub

End Class
