' Stand-in for the smaller business types of the application framework that the program imports,
' which no registry serves: field descriptors, the dictionaries the business objects fill, the
' parent relationship, rules, field-change and field-security arguments.
Imports MicroFour.StrataFrame.Security

Namespace Business

    ''' <summary>
    ''' A field of a business object, as data binding sees it.
    ''' </summary>
    Public MustInherit Class FieldPropertyDescriptor
        Inherits PropertyDescriptor

        Private ReadOnly _PropertyType As Type

        Protected Sub New(ByVal name As String, ByVal propertyType As Type)
            MyBase.New(name, Nothing)
            _PropertyType = propertyType
        End Sub

        Public Overrides ReadOnly Property PropertyType As Type
            Get
                Return _PropertyType
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return False
        End Function

        Public Overrides Sub ResetValue(ByVal component As Object)
            Throw New NotSupportedException("A business object field has no value to reset to.")
        End Sub

        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function

    End Class

    Public MustInherit Class FieldPropertyDescriptor(Of TField As Structure)
        Inherits FieldPropertyDescriptor

        Private ReadOnly _Field As TField

        Protected Sub New(ByVal field As TField, ByVal fieldType As Type)
            MyBase.New(field.ToString(), fieldType)
            _Field = field
        End Sub

        Public ReadOnly Property Field As TField
            Get
                Return _Field
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Binds a property of the business object's class that has no field descriptor of its own.
    ''' </summary>
    Public Class ReflectionPropertyDescriptor
        Inherits FieldPropertyDescriptor

        Private ReadOnly _Property As Reflection.PropertyInfo

        Public Sub New(ByVal propertyName As String, ByVal componentType As Type)
            MyBase.New(propertyName, componentType.GetProperty(propertyName).PropertyType)
            _Property = componentType.GetProperty(propertyName)
        End Sub

        Public Overrides ReadOnly Property ComponentType As Type
            Get
                Return _Property.DeclaringType
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return Not _Property.CanWrite
            End Get
        End Property

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return _Property.GetValue(component, Nothing)
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            _Property.SetValue(component, value, Nothing)
        End Sub

    End Class

    Public Class PropertyDescriptorDictionary
        Inherits Dictionary(Of String, PropertyDescriptor)

        Public Sub New(ByVal capacity As Integer)
            MyBase.New(capacity)
        End Sub

    End Class

    Public Class BusinessLayerFieldEnumDictionary
        Inherits Dictionary(Of String, [Enum])

        Public Sub New(ByVal capacity As Integer)
            MyBase.New(capacity)
        End Sub

    End Class

    ''' <summary>
    ''' Names of the fields that a save requires a value in.
    ''' </summary>
    Public Class RequiredFieldsCollection
        Inherits ObjectModel.Collection(Of String)
    End Class

    Public Interface IBusinessParentRelationship
        Property ForeignKeyField As String()
        Property ParentBusinessObjectType As String
        Property ParentPrimaryKeyField As String()
    End Interface

    Public Class BusinessParentRelationship
        Implements IBusinessParentRelationship

        Public Property ForeignKeyField As String() Implements IBusinessParentRelationship.ForeignKeyField
        Public Property ParentBusinessObjectType As String Implements IBusinessParentRelationship.ParentBusinessObjectType
        Public Property ParentPrimaryKeyField As String() Implements IBusinessParentRelationship.ParentPrimaryKeyField
    End Class

    <Serializable()>
    Public Class BusinessLayerException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

    End Class

    Public Class CheckRulesEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' Raised before a field changes; handlers may replace the value that is written.
    ''' </summary>
    Public Class FieldPropertyChangingEventArgs
        Inherits EventArgs

        Private ReadOnly _Field As [Enum]

        Public Sub New(ByVal field As [Enum], ByVal value As Object)
            _Field = field
            FieldValue = value
        End Sub

        Public ReadOnly Property Field As [Enum]
            Get
                Return _Field
            End Get
        End Property

        Public Property FieldValue As Object

    End Class

    Public Class CheckFieldSecurityEventArgsBase
        Inherits EventArgs

        Public Sub New(ByVal field As [Enum], ByVal customField As String, ByVal permissionKey As String, ByVal permission As PermissionInfo)
            Me.Field = field
            Me.CustomField = customField
            Me.PermissionKey = permissionKey
            Me.Permission = permission
        End Sub

        Public ReadOnly Property Field As [Enum]
        Public ReadOnly Property CustomField As String
        Public ReadOnly Property PermissionKey As String
        Public ReadOnly Property Permission As PermissionInfo

    End Class

    Public Class CheckFieldSecurityEventArgs(Of TField As Structure)
        Inherits CheckFieldSecurityEventArgsBase

        Public Sub New(ByVal field As [Enum], ByVal customField As String, ByVal permissionKey As String, ByVal permission As PermissionInfo)
            MyBase.New(field, customField, permissionKey, permission)
        End Sub

    End Class

End Namespace
