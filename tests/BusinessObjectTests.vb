Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports MicroFour.StrataFrame.Business

''' <summary>
''' OrdersBO and OrderItemsBO joined as MainForm joins them, on order 1: items of 5 and 2, total 7.
''' </summary>
Public Class BusinessObjectTests
    Implements IDisposable

    Private ReadOnly Database As New TestDatabase()
    Private ReadOnly Orders As New OrdersBO()
    Private ReadOnly Items As New OrderItemsBO()

    ''' <summary>
    ''' xUnit builds this class afresh for each test, so each test gets its own TestDatabase and
    ''' freshly filled business objects, and Dispose below runs after each test.
    ''' </summary>
    Public Sub New()
        ' The parent link is set before the fill. FillByParentWithName is given Orders.or_pk,
        ' which after FillDataTable is the current order (order 1), so Items holds that order's
        ' two items.
        Items.ParentBusinessObject = Orders
        Orders.FillDataTable("Select top 100 * from orders")
        Items.FillByParentWithName(Orders.or_pk)
    End Sub

    <Fact>
    Public Sub ChildQuantitySetChangedAndUndoneMovesParentTotal()
        ' Traced from a total of 7 (items 5 and 2): a new item with quantity 4 gives 11, and
        ' changing it to 6 moves the total by the difference, to 13. Undo drops the added row,
        ' which gives back 7 and two items.
        Items.Add()
        Items.orit_Quantity = 4
        Assert.Equal(11.0, Orders.or_TotalQuantity)
        Items.orit_Quantity = 6
        Assert.Equal(13.0, Orders.or_TotalQuantity)
        Items.Undo()
        Assert.Equal(7.0, Orders.or_TotalQuantity)
        Assert.Equal(2, Items.Count)
    End Sub

    <Fact>
    Public Sub SaveGivesNewOrderItsKeyAndTheItemFollows()
        ' The new order's key is read by Items.Add before any save. Orders is saved before Items,
        ' so after the save the item carries the stored key 4, which follows the three shipped
        ' orders.
        Orders.Add()
        Orders.or_cust_pk = 2
        Items.Add()
        Assert.Equal(Orders.or_pk, Items.orit_or_pk)
        Items.orit_prod_pk = 3
        Items.orit_Quantity = 3
        Orders.Save()
        Items.Save()
        Assert.Equal(4, Orders.or_pk)
        Assert.Equal(4, Items.orit_or_pk)
        Assert.Equal(3.0, Database.Execute("select or_TotalQuantity from Orders where or_pk = 4"))
        Assert.Equal(4L, Database.Execute("select orit_or_pk from OrderItems where orit_pk = " & Items.orit_pk))
    End Sub

    ''' <summary>
    ''' The first save stores version 1. The outside update then sets version 2, as another user
    ''' would, so the next save is refused. The local edit and version 1 stay in memory, a delete is
    ''' refused the same way, and the database keeps the other user's value.
    ''' </summary>
    <Fact>
    Public Sub RowChangedBySomeoneElseIsRefused()
        Orders.or_ponumber = "PO-1"
        Orders.Save()
        Assert.Equal(1L, Database.Execute("select or_Version from Orders where or_pk = 1"))
        Database.Execute("update Orders set or_ponumber = 'theirs', or_Version = 2 where or_pk = 1")
        Orders.or_ponumber = "PO-2"
        Dim refused As BusinessLayerException = Assert.Throws(Of BusinessLayerException)(Sub() Orders.Save())
        Assert.Contains("Concurrency conflict", refused.Message)
        Assert.Equal("PO-2", Orders.or_ponumber)
        Assert.Equal(1, Orders.or_Version)
        Assert.Throws(Of BusinessLayerException)(Sub() Orders.DeleteCurrentRow())
        Assert.Equal("theirs", Database.Execute("select or_ponumber from Orders where or_pk = 1"))
    End Sub

    <Fact>
    Public Sub FillByParentWithNameFillsProductNameForBinding()
        Assert.Equal(2, Items.Count)
        Assert.Equal("Hex bolt M8", Items.ProductName)
        ' TypeDescriptor is the path data binding takes. Setting quantity 9 on the first item (was
        ' 5) through it gives 9 + 2 = 11 on the parent.
        Assert.Equal("Hex bolt M8", TypeDescriptor.GetProperties(Items)("ProductName").GetValue(Items))
        TypeDescriptor.GetProperties(Items)("orit_Quantity").SetValue(Items, 9.0)
        Assert.Equal(11.0, Orders.or_TotalQuantity)
    End Sub

    <Fact>
    Public Sub DeserializedObjectHasItsRowsAndHandlers()
        ' The copy keeps all 3 filled orders, the unsaved change and the dirty flag. Add on the
        ' copy fills or_Created with Today, which shows its event handlers work again after
        ' deserialization.
        Orders.or_ponumber = "changed"
        Dim copy As OrdersBO
        Using stream As New MemoryStream()
            Dim formatter As New BinaryFormatter()
            formatter.Serialize(stream, Orders)
            stream.Position = 0
            copy = CType(formatter.Deserialize(stream), OrdersBO)
        End Using
        Assert.Equal(3, copy.Count)
        Assert.Equal("changed", copy.or_ponumber)
        Assert.True(copy.IsDirty)
        copy.Add()
        Assert.Equal(Today, copy.or_Created)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Database.Dispose()
    End Sub

End Class
