' Maps one row of the OrderItems table to typed properties over the business layer's current row,
' and keeps the parent order's total quantity in step with each item. Every field setter raises a
' Changing event whose handler may replace the value, writes the value to the row, and raises a
' Changed event only when the stored value differed; the quantity handlers use that pair to take
' the old quantity out of the parent's total and add the new one. Shared collections built once in
' the shared constructor describe the columns' names, types and enum values to the base class, and
' a nested descriptor class routes data binding through the same setters. FillByParentWithName
' loads one order's items with an extra product name column, which the ProductName property and a
' reflection descriptor expose. Undo is bracketed by handlers that remove the item's quantity
' before it and add the restored quantity after it.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Text
Imports MicroFour.StrataFrame.Base
Imports MicroFour.StrataFrame.Business
Imports MicroFour.StrataFrame.Data
Imports MicroFour.StrataFrame.Security
Imports MicroFour.StrataFrame.UI.Windows.Forms

''' <summary> 
''' A business object layer class for StrataFrame. 
''' </summary> 
<Serializable()> _
Partial Public Class OrderItemsBO
    Inherits BusinessLayer

    ''' <summary>
    ''' The attributes keep this base property out of the property grid and out of
    ''' designer-generated code; the getter and setter only pass through to the base class.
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
    ''' Same pass-through as RequiredFields, hidden from the designer in the same way, so no parent
    ''' relationship is written into generated form code.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public Overrides Property ParentRelationship() As IBusinessParentRelationship
        Get
            Return MyBase.ParentRelationship
        End Get
        Set(ByVal value As IBusinessParentRelationship)
            MyBase.ParentRelationship = value
        End Set
    End Property

    ''' <summary>
    ''' Bracketed, comma-separated column names; their six names and their order match
    ''' CreateTableSchema, AllFieldsList and the field enum, so a new column has to be added in each
    ''' of these places.
    ''' </summary>
    Protected Overrides ReadOnly Property AllFieldNames() As String
        Get
            Return "[orit_pk],[orit_or_pk],[orit_prod_pk],[orit_Quantity],[orit_Created],[orit_Version]"
        End Get
    End Property

    Public Overrides ReadOnly Property Database() As String
        Get
            Return "StrataFrameSample"
        End Get
    End Property

    ''' <summary>
    ''' Returns one shared array for every instance; orit_pk is the only key column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFields() As String()
        Get
            Return _PrimaryKeyFields
        End Get
    End Property
    Private Shared ReadOnly _PrimaryKeyFields() As String = New String() {"orit_pk"}

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return "OrderItems"
        End Get
    End Property

    Public Overrides ReadOnly Property TableSchema() As String
        Get
            Return "dbo"
        End Get
    End Property

    ''' <summary>
    ''' Builds the column set for the data table: Int32 for the keys and version, Double for the
    ''' quantity and Date for the creation time, the same .NET types the property getters cast to,
    ''' so those casts match rows shaped by this schema.
    ''' </summary>
    Protected Overrides Function CreateTableSchema() As System.Data.DataColumn()
        Return New System.Data.DataColumn() {New System.Data.DataColumn("orit_pk", GetType(Int32)), New System.Data.DataColumn("orit_or_pk", GetType(Int32)), New System.Data.DataColumn("orit_prod_pk", GetType(Int32)), New System.Data.DataColumn("orit_Quantity", GetType(Double)), New System.Data.DataColumn("orit_Created", GetType(Date)), New System.Data.DataColumn("orit_Version", GetType(Int32))}
    End Function

#Region " AddBrokenRule Methods "

    ''' <summary>
    ''' The enum overload lets rules name a field by OrderItemsBOFieldNames; the string overloads
    ''' serve names outside the enum. All four only forward to the base class.
    ''' </summary>
    Protected Sub AddBrokenRule(ByVal Field As OrderItemsBOFieldNames, ByVal ErrorMessage As String)
        MyBase.AddBrokenRule(Field, ErrorMessage)
    End Sub

    Protected Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)
        MyBase.AddBrokenRule(FieldName, ErrorMessage)
    End Sub

    ''' <summary>
    ''' The ByKey variants pass a message key instead of message text to the base class.
    ''' </summary>
    Protected Sub AddBrokenRuleByKey(ByVal Field As OrderItemsBOFieldNames, ByVal ErrorMessageKey As String)
        MyBase.AddBrokenRuleByKey(Field, ErrorMessageKey)
    End Sub

    Protected Sub AddBrokenRuleByKey(ByVal FieldName As String, ByVal ErrorMessageKey As String)
        MyBase.AddBrokenRuleByKey(FieldName, ErrorMessageKey)
    End Sub

#End Region

    ''' <summary>
    ''' Shared collections filled once by the shared constructor and handed out by the overriding
    ''' properties below, so all instances read the same collections.
    ''' </summary>
    Private Shared _AllFieldsList As System.Collections.Generic.List(Of String)
    Private Shared _FieldDbTypes As System.Collections.Generic.Dictionary(Of String, System.Data.DbType)
    Private Shared _FieldEnums As BusinessLayerFieldEnumDictionary
    Private Shared _FieldLengths As System.Collections.Generic.Dictionary(Of String, Integer)
    Private Shared _FieldNativeDbTypes As System.Collections.Generic.Dictionary(Of String, Integer)
    Private Shared _FieldPermissionKeys As System.Collections.Generic.Dictionary(Of String, String)

    ''' <summary>
    ''' These overrides return the shared instances themselves, so a change made through one
    ''' object's property is seen by every object.
    ''' </summary>
    Public Overrides ReadOnly Property AllFieldsList() As System.Collections.Generic.List(Of String)
        Get
            Return _AllFieldsList
        End Get
    End Property

    Public Overrides ReadOnly Property FieldDbTypes() As System.Collections.Generic.Dictionary(Of String, System.Data.DbType)
        Get
            Return _FieldDbTypes
        End Get
    End Property

    Public Overrides ReadOnly Property FieldEnums() As BusinessLayerFieldEnumDictionary
        Get
            Return _FieldEnums
        End Get
    End Property

    Public Overrides ReadOnly Property FieldLengths() As System.Collections.Generic.Dictionary(Of String, Integer)
        Get
            Return _FieldLengths
        End Get
    End Property

    Public Overrides ReadOnly Property FieldNativeDbTypes() As System.Collections.Generic.Dictionary(Of String, Integer)
        Get
            Return _FieldNativeDbTypes
        End Get
    End Property

    Public Overrides ReadOnly Property FieldPermissionKeys() As System.Collections.Generic.Dictionary(Of String, String)
        Get
            Return _FieldPermissionKeys
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <BrowsableAttribute(False)> _
    <DescriptionAttribute("orit_pk")> _
    <BusinessFieldDisplayInEditorAttribute()> _
    Public Property orit_pk() As System.Int32
        Get
            ' The getter casts the raw column value, so it needs a value of the column's type in
            ' the current row.
            Return CType(CurrentRow("orit_pk"), System.Int32)
        End Get
        Set(ByVal value As System.Int32)
            ' Each setter follows this sequence: wrap the proposed value in change args, raise
            ' Changing so a handler can read or replace e.FieldValue, take the possibly replaced
            ' value back, compare it with what the row holds, write it, and raise Changed only
            ' when they differed. Example: the row holds 7, the caller sets 7 and no handler
            ' replaces it: Equals is True, 7 is written again and no Changed event fires.
            Dim e As OrderItemsBOFieldChangingEventArgs = New OrderItemsBOFieldChangingEventArgs(OrderItemsBOFieldNames.orit_pk, value)
            Dim hasChanges As Boolean = False
            With CurrentRow
                Onorit_pkChanging(Me, e)
                ' The value a Changing handler left in e.FieldValue wins over the value passed to
                ' the setter.
                value = CType(e.FieldValue, System.Int32)
                ' The row item is boxed, so Equals compares by value; a DBNull in the column never
                ' equals the value and counts as a change.
                If Not .Item("orit_pk").Equals(value) Then
                    hasChanges = True
                End If
                ' The write happens even when nothing changed; only the Changed event depends on
                ' the comparison.
                .Item("orit_pk") = value
                If hasChanges Then
                    Onorit_pkChanged(Me, New EventArgs())
                End If
            End With
        End Set
    End Property  'orit_pk 
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <BrowsableAttribute(False)> _
    <DescriptionAttribute("orit_or_pk")> _
    <BusinessFieldDisplayInEditorAttribute()> _
Public Property orit_or_pk() As System.Int32
        Get
            Return CType(CurrentRow("orit_or_pk"), System.Int32)
        End Get
        Set(ByVal value As System.Int32)
            Dim e As OrderItemsBOFieldChangingEventArgs = New OrderItemsBOFieldChangingEventArgs(OrderItemsBOFieldNames.orit_or_pk, value)
            Dim hasChanges As Boolean = False
            With CurrentRow
                Onorit_or_pkChanging(Me, e)
                value = CType(e.FieldValue, System.Int32)
                If Not .Item("orit_or_pk").Equals(value) Then
                    hasChanges = True
                End If
                .Item("orit_or_pk") = value
                If hasChanges Then
                    Onorit_or_pkChanged(Me, New EventArgs())
                End If
            End With
        End Set
    End Property  'orit_or_pk 
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <BrowsableAttribute(False)> _
    <DescriptionAttribute("orit_prod_pk")> _
    <BusinessFieldDisplayInEditorAttribute()> _
Public Property orit_prod_pk() As System.Int32
        Get
            Return CType(CurrentRow("orit_prod_pk"), System.Int32)
        End Get
        Set(ByVal value As System.Int32)
            Dim e As OrderItemsBOFieldChangingEventArgs = New OrderItemsBOFieldChangingEventArgs(OrderItemsBOFieldNames.orit_prod_pk, value)
            Dim hasChanges As Boolean = False
            With CurrentRow
                Onorit_prod_pkChanging(Me, e)
                value = CType(e.FieldValue, System.Int32)
                If Not .Item("orit_prod_pk").Equals(value) Then
                    hasChanges = True
                End If
                .Item("orit_prod_pk") = value
                If hasChanges Then
                    Onorit_prod_pkChanged(Me, New EventArgs())
                End If
            End With
        End Set
    End Property  'orit_prod_pk 
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <BrowsableAttribute(False)> _
    <DescriptionAttribute("orit_Quantity")> _
    <BusinessFieldDisplayInEditorAttribute()> _
Public Property orit_Quantity() As System.Double
        Get
            Return CType(CurrentRow("orit_Quantity"), System.Double)
        End Get
        Set(ByVal value As System.Double)
            ' Same sequence as orit_pk; the quantity handlers near the end of the class rely on
            ' Changing firing before the write and Changed only after a real change.
            Dim e As OrderItemsBOFieldChangingEventArgs = New OrderItemsBOFieldChangingEventArgs(OrderItemsBOFieldNames.orit_Quantity, value)
            Dim hasChanges As Boolean = False
            With CurrentRow
                Onorit_QuantityChanging(Me, e)
                value = CType(e.FieldValue, System.Double)
                ' Doubles compare exactly here, so 2.0 and 2.0000001 count as different and raise
                ' orit_QuantityChanged.
                If Not .Item("orit_Quantity").Equals(value) Then
                    hasChanges = True
                End If
                .Item("orit_Quantity") = value
                If hasChanges Then
                    Onorit_QuantityChanged(Me, New EventArgs())
                End If
            End With
        End Set
    End Property  'orit_Quantity 
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <BrowsableAttribute(False)> _
    <DescriptionAttribute("orit_Created")> _
    <BusinessFieldDisplayInEditorAttribute()> _
Public Property orit_Created() As System.DateTime
        Get
            Return CType(CurrentRow("orit_Created"), System.DateTime)
        End Get
        Set(ByVal value As System.DateTime)
            ' This setter also runs from OrderItemsBO_SetDefaultValues, so both Created events
            ' fire when a new row gets its default date.
            Dim e As OrderItemsBOFieldChangingEventArgs = New OrderItemsBOFieldChangingEventArgs(OrderItemsBOFieldNames.orit_Created, value)
            Dim hasChanges As Boolean = False
            With CurrentRow
                Onorit_CreatedChanging(Me, e)
                value = CType(e.FieldValue, System.DateTime)
                If Not .Item("orit_Created").Equals(value) Then
                    hasChanges = True
                End If
                .Item("orit_Created") = value
                If hasChanges Then
                    Onorit_CreatedChanged(Me, New EventArgs())
                End If
            End With
        End Set
    End Property  'orit_Created 
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <BrowsableAttribute(False)> _
    <DescriptionAttribute("orit_Version")> _
    <BusinessFieldDisplayInEditorAttribute()> _
Public Property orit_Version() As System.Int32
        Get
            Return CType(CurrentRow("orit_Version"), System.Int32)
        End Get
        Set(ByVal value As System.Int32)
            Dim e As OrderItemsBOFieldChangingEventArgs = New OrderItemsBOFieldChangingEventArgs(OrderItemsBOFieldNames.orit_Version, value)
            Dim hasChanges As Boolean = False
            With CurrentRow
                Onorit_VersionChanging(Me, e)
                value = CType(e.FieldValue, System.Int32)
                If Not .Item("orit_Version").Equals(value) Then
                    hasChanges = True
                End If
                .Item("orit_Version") = value
                If hasChanges Then
                    Onorit_VersionChanged(Me, New EventArgs())
                End If
            End With
        End Set
    End Property  'orit_Version 

    ''' <summary>
    ''' Handlers are kept by the base class under a string key; AddHandler, RemoveHandler and
    ''' RaiseEvent must all use the same key, or subscribers stored under one name would not be
    ''' raised or removed under another.
    ''' </summary>
    Public Custom Event orit_pkChanged As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.AddEventHandler("orit_pkChanged", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.RemoveEventHandler("orit_pkChanged", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            ' Fetches the combined delegate stored under the key; with no subscriber it is Nothing
            ' and raising does nothing.
            Dim handler As EventHandler = CType(Me.GetEventHandler("orit_pkChanged"), EventHandler)
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Raise wrapper called by the orit_pk setter only when the stored value differed.
    ''' </summary>
    Private Sub Onorit_pkChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent orit_pkChanged(sender, e)
    End Sub

    Public Custom Event orit_or_pkChanged As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.AddEventHandler("orit_or_pkChanged", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.RemoveEventHandler("orit_or_pkChanged", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            Dim handler As EventHandler = CType(Me.GetEventHandler("orit_or_pkChanged"), EventHandler)
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

    Private Sub Onorit_or_pkChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent orit_or_pkChanged(sender, e)
    End Sub

    Public Custom Event orit_prod_pkChanged As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.AddEventHandler("orit_prod_pkChanged", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.RemoveEventHandler("orit_prod_pkChanged", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            Dim handler As EventHandler = CType(Me.GetEventHandler("orit_prod_pkChanged"), EventHandler)
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

    Private Sub Onorit_prod_pkChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent orit_prod_pkChanged(sender, e)
    End Sub

    ''' <summary>
    ''' OrderItemsBO_orit_QuantityChanged subscribes to this event through Handles Me; it fires
    ''' after the new quantity is in the row.
    ''' </summary>
    Public Custom Event orit_QuantityChanged As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.AddEventHandler("orit_QuantityChanged", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.RemoveEventHandler("orit_QuantityChanged", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            Dim handler As EventHandler = CType(Me.GetEventHandler("orit_QuantityChanged"), EventHandler)
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

    Private Sub Onorit_QuantityChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent orit_QuantityChanged(sender, e)
    End Sub

    Public Custom Event orit_CreatedChanged As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.AddEventHandler("orit_CreatedChanged", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.RemoveEventHandler("orit_CreatedChanged", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            Dim handler As EventHandler = CType(Me.GetEventHandler("orit_CreatedChanged"), EventHandler)
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

    Private Sub Onorit_CreatedChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent orit_CreatedChanged(sender, e)
    End Sub

    Public Custom Event orit_VersionChanged As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.AddEventHandler("orit_VersionChanged", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.RemoveEventHandler("orit_VersionChanged", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            Dim handler As EventHandler = CType(Me.GetEventHandler("orit_VersionChanged"), EventHandler)
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

    Private Sub Onorit_VersionChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent orit_VersionChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Changing events use the typed delegate so handlers receive
    ''' OrderItemsBOFieldChangingEventArgs and can replace FieldValue before the setter writes it.
    ''' </summary>
    Public Custom Event orit_pkChanging As OrderItemsBOFieldPropertyChangingEventHandler
        AddHandler(ByVal value As OrderItemsBOFieldPropertyChangingEventHandler)
            Me.AddEventHandler("orit_pkChanging", value)
        End AddHandler
        RemoveHandler(ByVal value As OrderItemsBOFieldPropertyChangingEventHandler)
            Me.RemoveEventHandler("orit_pkChanging", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As OrderItemsBOFieldChangingEventArgs)
            Dim handler As OrderItemsBOFieldPropertyChangingEventHandler = CType(Me.GetEventHandler("orit_pkChanging"), OrderItemsBOFieldPropertyChangingEventHandler)
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Called by the setter before it reads back e.FieldValue, so a replacement made by any handler
    ''' takes effect.
    ''' </summary>
    Private Sub Onorit_pkChanging(ByVal sender As Object, ByVal e As OrderItemsBOFieldChangingEventArgs)
        RaiseEvent orit_pkChanging(sender, e)
    End Sub

    Public Custom Event orit_or_pkChanging As OrderItemsBOFieldPropertyChangingEventHandler
        AddHandler(ByVal value As OrderItemsBOFieldPropertyChangingEventHandler)
            Me.AddEventHandler("orit_or_pkChanging", value)
        End AddHandler
        RemoveHandler(ByVal value As OrderItemsBOFieldPropertyChangingEventHandler)
            Me.RemoveEventHandler("orit_or_pkChanging", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As OrderItemsBOFieldChangingEventArgs)
            Dim handler As OrderItemsBOFieldPropertyChangingEventHandler = CType(Me.GetEventHandler("orit_or_pkChanging"), OrderItemsBOFieldPropertyChangingEventHandler)
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

    Private Sub Onorit_or_pkChanging(ByVal sender As Object, ByVal e As OrderItemsBOFieldChangingEventArgs)
        RaiseEvent orit_or_pkChanging(sender, e)
    End Sub

    Public Custom Event orit_prod_pkChanging As OrderItemsBOFieldPropertyChangingEventHandler
        AddHandler(ByVal value As OrderItemsBOFieldPropertyChangingEventHandler)
            Me.AddEventHandler("orit_prod_pkChanging", value)
        End AddHandler
        RemoveHandler(ByVal value As OrderItemsBOFieldPropertyChangingEventHandler)
            Me.RemoveEventHandler("orit_prod_pkChanging", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As OrderItemsBOFieldChangingEventArgs)
            Dim handler As OrderItemsBOFieldPropertyChangingEventHandler = CType(Me.GetEventHandler("orit_prod_pkChanging"), OrderItemsBOFieldPropertyChangingEventHandler)
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

    Private Sub Onorit_prod_pkChanging(ByVal sender As Object, ByVal e As OrderItemsBOFieldChangingEventArgs)
        RaiseEvent orit_prod_pkChanging(sender, e)
    End Sub

    ''' <summary>
    ''' Raised before the write, while the row still holds the old quantity;
    ''' OrderItemsBO_orit_QuantityChanging depends on that timing.
    ''' </summary>
    Public Custom Event orit_QuantityChanging As OrderItemsBOFieldPropertyChangingEventHandler
        AddHandler(ByVal value As OrderItemsBOFieldPropertyChangingEventHandler)
            Me.AddEventHandler("orit_QuantityChanging", value)
        End AddHandler
        RemoveHandler(ByVal value As OrderItemsBOFieldPropertyChangingEventHandler)
            Me.RemoveEventHandler("orit_QuantityChanging", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As OrderItemsBOFieldChangingEventArgs)
            Dim handler As OrderItemsBOFieldPropertyChangingEventHandler = CType(Me.GetEventHandler("orit_QuantityChanging"), OrderItemsBOFieldPropertyChangingEventHandler)
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

    Private Sub Onorit_QuantityChanging(ByVal sender As Object, ByVal e As OrderItemsBOFieldChangingEventArgs)
        RaiseEvent orit_QuantityChanging(sender, e)
    End Sub

    Public Custom Event orit_CreatedChanging As OrderItemsBOFieldPropertyChangingEventHandler
        AddHandler(ByVal value As OrderItemsBOFieldPropertyChangingEventHandler)
            Me.AddEventHandler("orit_CreatedChanging", value)
        End AddHandler
        RemoveHandler(ByVal value As OrderItemsBOFieldPropertyChangingEventHandler)
            Me.RemoveEventHandler("orit_CreatedChanging", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As OrderItemsBOFieldChangingEventArgs)
            Dim handler As OrderItemsBOFieldPropertyChangingEventHandler = CType(Me.GetEventHandler("orit_CreatedChanging"), OrderItemsBOFieldPropertyChangingEventHandler)
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

    Private Sub Onorit_CreatedChanging(ByVal sender As Object, ByVal e As OrderItemsBOFieldChangingEventArgs)
        RaiseEvent orit_CreatedChanging(sender, e)
    End Sub

    Public Custom Event orit_VersionChanging As OrderItemsBOFieldPropertyChangingEventHandler
        AddHandler(ByVal value As OrderItemsBOFieldPropertyChangingEventHandler)
            Me.AddEventHandler("orit_VersionChanging", value)
        End AddHandler
        RemoveHandler(ByVal value As OrderItemsBOFieldPropertyChangingEventHandler)
            Me.RemoveEventHandler("orit_VersionChanging", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As OrderItemsBOFieldChangingEventArgs)
            Dim handler As OrderItemsBOFieldPropertyChangingEventHandler = CType(Me.GetEventHandler("orit_VersionChanging"), OrderItemsBOFieldPropertyChangingEventHandler)
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

    Private Sub Onorit_VersionChanging(ByVal sender As Object, ByVal e As OrderItemsBOFieldChangingEventArgs)
        RaiseEvent orit_VersionChanging(sender, e)
    End Sub

    ''' <summary>
    ''' Tells the base class which enum names this object's fields.
    ''' </summary>
    Public Overrides Function GetFieldEnumType() As System.Type
        Return GetType(OrderItemsBOFieldNames)
    End Function


    ''' <summary>
    ''' The base class creates security args through this factory; it always builds the generic args
    ''' for OrderItemsBOFieldNames, which is what lets the cast in OnCheckFieldSecurity succeed.
    ''' </summary>
    Protected Overrides Function CreateNewFieldSecurityEventArgs(ByVal Field As System.Enum, ByVal CustomField As String, ByVal PermissionKey As String, ByVal Perm As PermissionInfo) As CheckFieldSecurityEventArgsBase
        Return New CheckFieldSecurityEventArgs(Of OrderItemsBOFieldNames)(Field, CustomField, PermissionKey, Perm)
    End Function

    ''' <summary>
    ''' Typed event, so subscribers receive the checked field as OrderItemsBOFieldNames without
    ''' casting.
    ''' </summary>
    Public Event CheckFieldSecurity(ByVal sender As Object, ByVal e As CheckFieldSecurityEventArgs(Of OrderItemsBOFieldNames))

    Protected Overrides Sub OnCheckFieldSecurity(ByVal e As CheckFieldSecurityEventArgsBase)
        RaiseEvent CheckFieldSecurity(Me, CType(e, CheckFieldSecurityEventArgs(Of OrderItemsBOFieldNames)))
    End Sub

    ''' <summary>
    ''' Runs once before first use of the class. VB runs shared field initializers, including the
    ''' New of _PropertyDescriptors declared further down, ahead of this body, so the Add calls have
    ''' a dictionary to fill. Each collection gets one entry per column in enum order, keyed by the
    ''' exact column name.
    ''' </summary>
    Shared Sub New()
        _PropertyDescriptors.Add("orit_pk", New FieldDescriptor(OrderItemsBOFieldNames.orit_pk, GetType(Int32)))
        _PropertyDescriptors.Add("orit_or_pk", New FieldDescriptor(OrderItemsBOFieldNames.orit_or_pk, GetType(Int32)))
        _PropertyDescriptors.Add("orit_prod_pk", New FieldDescriptor(OrderItemsBOFieldNames.orit_prod_pk, GetType(Int32)))
        _PropertyDescriptors.Add("orit_Quantity", New FieldDescriptor(OrderItemsBOFieldNames.orit_Quantity, GetType(Double)))
        _PropertyDescriptors.Add("orit_Created", New FieldDescriptor(OrderItemsBOFieldNames.orit_Created, GetType(Date)))
        _PropertyDescriptors.Add("orit_Version", New FieldDescriptor(OrderItemsBOFieldNames.orit_Version, GetType(Int32)))

        ' Capacity 6 matches the six columns; the list order is the column order.
        _AllFieldsList = New System.Collections.Generic.List(Of String)(6)
        _AllFieldsList.Add("orit_pk")
        _AllFieldsList.Add("orit_or_pk")
        _AllFieldsList.Add("orit_prod_pk")
        _AllFieldsList.Add("orit_Quantity")
        _AllFieldsList.Add("orit_Created")
        _AllFieldsList.Add("orit_Version")

        ' One DbType per column, matching the .NET types in CreateTableSchema: Double for the
        ' quantity, DateTime for Date.
        _FieldDbTypes = New System.Collections.Generic.Dictionary(Of String, System.Data.DbType)(6)
        _FieldDbTypes.Add("orit_pk", System.Data.DbType.Int32)
        _FieldDbTypes.Add("orit_or_pk", System.Data.DbType.Int32)
        _FieldDbTypes.Add("orit_prod_pk", System.Data.DbType.Int32)
        _FieldDbTypes.Add("orit_Quantity", System.Data.DbType.Double)
        _FieldDbTypes.Add("orit_Created", System.Data.DbType.DateTime)
        _FieldDbTypes.Add("orit_Version", System.Data.DbType.Int32)

        ' Seven entries, one more than the other collections, because CUSTOM_FIELD is mapped here
        ' as well.
        _FieldEnums = New BusinessLayerFieldEnumDictionary(7)
        _FieldEnums.Add("orit_pk", OrderItemsBOFieldNames.orit_pk)
        _FieldEnums.Add("orit_or_pk", OrderItemsBOFieldNames.orit_or_pk)
        _FieldEnums.Add("orit_prod_pk", OrderItemsBOFieldNames.orit_prod_pk)
        _FieldEnums.Add("orit_Quantity", OrderItemsBOFieldNames.orit_Quantity)
        _FieldEnums.Add("orit_Created", OrderItemsBOFieldNames.orit_Created)
        _FieldEnums.Add("orit_Version", OrderItemsBOFieldNames.orit_Version)
        _FieldEnums.Add("CUSTOM_FIELD", OrderItemsBOFieldNames.CUSTOM_FIELD)

        ' Every column maps to 0.
        _FieldLengths = New System.Collections.Generic.Dictionary(Of String, Integer)(6)
        _FieldLengths.Add("orit_pk", 0)
        _FieldLengths.Add("orit_or_pk", 0)
        _FieldLengths.Add("orit_prod_pk", 0)
        _FieldLengths.Add("orit_Quantity", 0)
        _FieldLengths.Add("orit_Created", 0)
        _FieldLengths.Add("orit_Version", 0)

        ' SqlDbType values are stored as Integer through the widening enum conversion Option
        ' Strict allows; the quantity maps to SQL Float, which holds a Double.
        _FieldNativeDbTypes = New System.Collections.Generic.Dictionary(Of String, Integer)(6)
        _FieldNativeDbTypes.Add("orit_pk", System.Data.SqlDbType.Int)
        _FieldNativeDbTypes.Add("orit_or_pk", System.Data.SqlDbType.Int)
        _FieldNativeDbTypes.Add("orit_prod_pk", System.Data.SqlDbType.Int)
        _FieldNativeDbTypes.Add("orit_Quantity", System.Data.SqlDbType.Float)
        _FieldNativeDbTypes.Add("orit_Created", System.Data.SqlDbType.DateTime)
        _FieldNativeDbTypes.Add("orit_Version", System.Data.SqlDbType.Int)

        ' Created empty, so no field has a permission key.
        _FieldPermissionKeys = New System.Collections.Generic.Dictionary(Of String, String)(6)
    End Sub

#Region " PropertyDescriptors "
    Private Shared _AreCustomDescriptorsEvaluated As Boolean = False
    ''' <summary>
    ''' Capacity 11, though the shared constructor adds six descriptors.
    ''' </summary>
    Private Shared _PropertyDescriptors As New PropertyDescriptorDictionary(11)

    ''' <summary>
    ''' Reads and sets the shared flag in one step: the first read in the process returns False and
    ''' every later read, from any instance, returns True.
    ''' </summary>
    Protected Overrides ReadOnly Property AreCustomDescriptorsEvaluated() As Boolean
        Get
            Dim result As Boolean = _AreCustomDescriptorsEvaluated
            _AreCustomDescriptorsEvaluated = True
            Return result
        End Get
    End Property

    Protected Overrides ReadOnly Property PropertyDescriptors() As PropertyDescriptorDictionary
        Get
            Return _PropertyDescriptors
        End Get
    End Property

    ''' <summary>
    ''' Descriptor for one field that routes data binding through the typed properties, so reads use
    ''' the getters' casts and writes go through the setters and raise their Changing and Changed
    ''' events.
    ''' </summary>
    Private Class FieldDescriptor
        Inherits FieldPropertyDescriptor(Of OrderItemsBOFieldNames)
        Private Shared _ComponentType As Type = GetType(OrderItemsBO)

        Public Sub New(ByVal fieldName As OrderItemsBOFieldNames, ByVal fieldType As Type)
            MyBase.New(fieldName, fieldType)
        End Sub

        ''' <summary>
        ''' Dispatches on the field this descriptor was built for; component must be an OrderItemsBO
        ''' or the CType fails. CUSTOM_FIELD and any value outside the six columns falls to Case
        ''' Else and throws.
        ''' </summary>
        Public Overrides Function GetValue(ByVal component As Object) As Object
            Select Case Field
                Case OrderItemsBOFieldNames.orit_pk
                    Return CType(component, OrderItemsBO).orit_pk
                Case OrderItemsBOFieldNames.orit_or_pk
                    Return CType(component, OrderItemsBO).orit_or_pk
                Case OrderItemsBOFieldNames.orit_prod_pk
                    Return CType(component, OrderItemsBO).orit_prod_pk
                Case OrderItemsBOFieldNames.orit_Quantity
                    Return CType(component, OrderItemsBO).orit_Quantity
                Case OrderItemsBOFieldNames.orit_Created
                    Return CType(component, OrderItemsBO).orit_Created
                Case OrderItemsBOFieldNames.orit_Version
                    Return CType(component, OrderItemsBO).orit_Version
                Case Else
                    Throw New BusinessLayerException("Field not supported.")
            End Select
        End Function

        ''' <summary>
        ''' CType converts the boxed value to the column's type before the setter runs, so a binding
        ''' that supplies a boxed Int32 of 4 for the quantity stores the Double 4.0.
        ''' </summary>
        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            Select Case Field
                Case OrderItemsBOFieldNames.orit_pk
                    CType(component, OrderItemsBO).orit_pk = CType(value, System.Int32)
                Case OrderItemsBOFieldNames.orit_or_pk
                    CType(component, OrderItemsBO).orit_or_pk = CType(value, System.Int32)
                Case OrderItemsBOFieldNames.orit_prod_pk
                    CType(component, OrderItemsBO).orit_prod_pk = CType(value, System.Int32)
                Case OrderItemsBOFieldNames.orit_Quantity
                    CType(component, OrderItemsBO).orit_Quantity = CType(value, System.Double)
                Case OrderItemsBOFieldNames.orit_Created
                    CType(component, OrderItemsBO).orit_Created = CType(value, System.DateTime)
                Case OrderItemsBOFieldNames.orit_Version
                    CType(component, OrderItemsBO).orit_Version = CType(value, System.Int32)
                Case Else
                    Throw New BusinessLayerException("Field not supported.")
            End Select
        End Sub

        ''' <summary>
        ''' Every descriptor reports OrderItemsBO as its component type.
        ''' </summary>
        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                Return _ComponentType
            End Get
        End Property
    End Class
#End Region

    'Default constructor
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        ' Each constructor initializes the component and then wires the row handlers, so
        ' CheckRulesOnCurrentRow and SetDefaultValues are subscribed however the object is
        ' created.
        Me.InitializeComponent()
        Me.AddHandlers()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As IContainer)
        MyBase.New()
        ' Registers this object with the container before initialization, so the container tracks
        ' it along with its other components and disposes it with them.
        Container.Add(Me)
        Me.InitializeComponent()
        Me.AddHandlers()
    End Sub

    ' Use this constructor for deserializing Remoted objects 
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Restores state through the base class, then wires the same handlers, since
        ' deserialization runs no other constructor of this class.
        MyBase.New(info, context)
        Me.InitializeComponent()
        Me.AddHandlers()
    End Sub

    '' Wire up any event handlers - called from ctors 
    Private Sub AddHandlers()
        ' Only these two events are wired by hand; the undo and quantity handlers subscribe
        ' through their Handles clauses.
        AddHandler CheckRulesOnCurrentRow, AddressOf OrderItemsBO_CheckRulesOnCurrentRow
        AddHandler SetDefaultValues, AddressOf OrderItemsBO_SetDefaultValues
    End Sub

    ''' <summary>
    ''' Loads the items whose orit_or_pk equals parentID through FillDataTable, with a computed
    ''' ProductName column added to each row.
    ''' </summary>
    Public Sub FillByParentWithName(ByVal parentID As Integer)
        Dim sql As New StringBuilder(255)
        With sql
            .AppendLine("Select *")
            ' Correlated subquery: for each row it picks prod_Name from the product whose prod_pk
            ' equals the row's orit_prod_pk; with no matching product the column is NULL.
            .AppendLine("  ,(Select prod_Name From Products Where prod_pk = orit_prod_pk) As ProductName")
            ' AppendFormat has no line-ending form, so the newline is appended separately to keep
            ' the Where clause on its own line.
            .AppendFormat("From {0}", Me.TableName).Append(vbNewLine)
            ' The order key goes in as a parameter, not as text: for parentID 42 the command text
            ' stays the same and @parentID carries 42.
            .AppendLine("Where orit_or_pk = @parentID")
        End With

        ' Using disposes the command once FillDataTable returns.
        Using Command As New Data.SqlClient.SqlCommand()
            Command.CommandText = sql.ToString
            ' AddWithValue returns the new parameter, so its type is fixed to SQL Int in the same
            ' statement.
            Command.Parameters.AddWithValue("@parentID", parentID).SqlDbType = System.Data.SqlDbType.Int
            Me.FillDataTable(Command)
        End Using
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <BrowsableAttribute(False)> _
    <DescriptionAttribute("ProductName")> _
    <BusinessFieldDisplayInEditorAttribute()> _
    Public ReadOnly Property ProductName() As String
        Get
            ' The ProductName column exists only in rows loaded by FillByParentWithName; ToString
            ' turns the DBNull of an unmatched product into an empty string.
            Return CurrentRow("ProductName").ToString
        End Get
    End Property

    ''' <summary>
    ''' Adds ProductName to the bindable properties through reflection, because it has no
    ''' FieldDescriptor in the shared dictionary.
    ''' </summary>
    Protected Overrides Function GetCustomBindablePropertyDescriptors() As FieldPropertyDescriptor()
        Return New FieldPropertyDescriptor() {New ReflectionPropertyDescriptor("ProductName", Me.GetType())}
    End Function

    ''' <summary>
    ''' Undo is bracketed: this removes the quantity held before the undo and AfterUndo adds the
    ''' quantity held after it. Example: total 12 with an item edited from 3 to 5; before undo 12 -
    ''' 5 = 7, undo restores 3, after undo 7 + 3 = 10. The parent must be an OrdersBO for the CType
    ''' to succeed; with no parent both handlers do nothing.
    ''' </summary>
    Private Sub OrderItemsBO_BeforeUndo(ByVal e As BeforeSaveUndoEventArgs) Handles MyBase.BeforeUndo
        If ParentBusinessObject Is Nothing Then Return
        Dim parentBO = CType(ParentBusinessObject, OrdersBO)
        parentBO.or_TotalQuantity -= Me.orit_Quantity
    End Sub
    Private Sub OrderItemsBO_AfterUndo(ByVal e As AfterSaveUndoEventArgs) Handles MyBase.AfterUndo
        If ParentBusinessObject Is Nothing Then Return
        Dim parentBO = CType(ParentBusinessObject, OrdersBO)
        parentBO.or_TotalQuantity += Me.orit_Quantity
    End Sub
    ''' <summary>
    ''' Raised from the orit_Quantity setter before the new value is written to the row, so
    ''' Me.orit_Quantity still reads the old quantity here. This handler subtracts it, and the
    ''' Changed handler below adds the new one. Example: total 10, item changed from 3 to 5: 10 - 3
    ''' = 7 here, then 7 + 5 = 12 after the write. The same quantity raises no Changed event, so
    ''' nothing is taken out for it here.
    ''' </summary>
    Private Sub OrderItemsBO_orit_QuantityChanging(ByVal sender As System.Object, ByVal e As ChildUpdateParentExample.OrderItemsBO.OrderItemsBOFieldChangingEventArgs) Handles Me.orit_QuantityChanging
        If ParentBusinessObject Is Nothing OrElse Me.orit_Quantity.Equals(e.FieldValue) Then Return
        Dim parentBO = CType(ParentBusinessObject, OrdersBO)
        parentBO.or_TotalQuantity -= Me.orit_Quantity
    End Sub
    ''' <summary>
    ''' Runs only after the setter wrote a value different from the old one, so Me.orit_Quantity is
    ''' already the new quantity and completes the subtraction made by the Changing handler.
    ''' </summary>
    Private Sub OrderItemsBO_orit_QuantityChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.orit_QuantityChanged
        If ParentBusinessObject Is Nothing Then Return
        Dim parentBO = CType(ParentBusinessObject, OrdersBO)
        parentBO.or_TotalQuantity += Me.orit_Quantity
    End Sub
    '' Check the custom rules for the record inside the current row 
    Private Sub OrderItemsBO_CheckRulesOnCurrentRow(ByVal e As CheckRulesEventArgs)
    End Sub

    '' This is called whenever a new row is created and needs default values set 
    Private Sub OrderItemsBO_SetDefaultValues()
        ' Today is the current date with a time of midnight; the assignment goes through the
        ' setter, so orit_CreatedChanging and orit_CreatedChanged fire for the new row.
        Me.orit_Created = Today
    End Sub


#Region " Custom FieldChangingEventArgs "

    '' Custom FieldChangingEventArgs - You can also create custom 
    '' FieldChanging event args class to add specialized information. 
    Public Class OrderItemsBOFieldChangingEventArgs
        Inherits FieldPropertyChangingEventArgs

        ''' <summary>
        ''' Hands the enum value to the base class as the field and the proposed value as
        ''' FieldValue.
        ''' </summary>
        Public Sub New(ByVal FieldProperty As OrderItemsBOFieldNames, ByVal Value As Object)
            MyBase.New(FieldProperty, Value)
        End Sub

        ''' <summary>
        ''' Casts the base Field back to the enum so handlers can switch on it directly.
        ''' </summary>
        Public ReadOnly Property FieldChanging() As OrderItemsBOFieldNames
            Get
                Return CType(Me.Field, OrderItemsBOFieldNames)
            End Get
        End Property
    End Class

#End Region 'Custom FieldChangingEventArgs 

    ''' <summary>
    ''' Values 0 to 5 follow the column order of the schema and the field lists; CUSTOM_FIELD at 6
    ''' is not a column, and FieldDescriptor throws for it.
    ''' </summary>
    Public Enum OrderItemsBOFieldNames As Integer
        orit_pk = 0
        orit_or_pk = 1
        orit_prod_pk = 2
        orit_Quantity = 3
        orit_Created = 4
        orit_Version = 5
        CUSTOM_FIELD = 6
    End Enum

    ''' <summary>
    ''' Signature of every Changing event; e carries the field and the value that a handler may
    ''' replace.
    ''' </summary>
    Public Delegate Sub OrderItemsBOFieldPropertyChangingEventHandler(ByVal sender As Object, ByVal e As OrderItemsBOFieldChangingEventArgs)
End Class
