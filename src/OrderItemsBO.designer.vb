Partial Public Class OrderItemsBO

#Region " Component Designer generated code "

    'Required by the Component Designer 
    Private components As System.ComponentModel.IContainer

    'NOTE:  The following procedure is required by the Component Designer 
    'It can be modified using the Component Designer.  Do not modify it 
    'using the code editor. 
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        ' 
        ' OrderItemsBO 
        ' 
        Me.ParentRelationship = New MicroFour.StrataFrame.Business.BusinessParentRelationship() With {.ForeignKeyField = New String() {"orit_or_pk"}, .ParentBusinessObjectType = "ChildUpdateParentExample.OrdersBO", .ParentPrimaryKeyField = New String() {"or_pk"}}
        Me.RowVersionOrTimestampColumn = "orit_Version"
        Me.UpdateConcurrencyType = MicroFour.StrataFrame.Data.ConcurrencyTypeOptions.VersionOrTimestamp
    End Sub

End Class
