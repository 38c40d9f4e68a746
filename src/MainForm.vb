Imports MicroFour.StrataFrame
Imports MicroFour.StrataFrame.UI
Imports MicroFour.StrataFrame.UI.Windows.Forms
Imports MicroFour.StrataFrame.Business

Public Class MainForm

    Private Sub OrdersBO1_ParentFormLoading() Handles OrdersBO1.ParentFormLoading

        ' No ORDER BY, so which 100 orders load is up to the database.
        OrdersBO1.FillDataTable("Select top 100 * from orders")

    End Sub

    Private Sub OrdersBO1_Navigated(ByVal e As MicroFour.StrataFrame.Business.NavigatedEventArgs) Handles OrdersBO1.Navigated

        ' Must precede Requery, which copies from OrderItemsBO1; the list skips form-load
        ' population.
        OrderItemsBO1.FillByParentWithName(OrdersBO1.or_pk)

        lvwItems.Requery()

    End Sub

    ''' <summary>
    ''' Order must match the designer's CopyDataFrom signature: business object, then clone type.
    ''' </summary>
    Private Sub lvwItems_ListPopulating(ByVal e As MicroFour.StrataFrame.UI.ListPopulatingEventArgs) Handles lvwItems.ListPopulating

        'For this method, the first parameter is a Business Layer Object and the second
        'parameter is enumeration determining which type of data will be sent
        e.Parameters(0).Value = OrderItemsBO1
        e.Parameters(1).Value = BusinessCloneDataType.ClearAndFillFromCompleteTable

    End Sub

    Private Sub OrdersBO1_AfterSave(ByVal e As MicroFour.StrataFrame.Data.AfterSaveUndoEventArgs) Handles OrdersBO1.AfterSave

        'Refresh the list to show the updated record status
        lvwItems.Requery()

    End Sub
End Class
