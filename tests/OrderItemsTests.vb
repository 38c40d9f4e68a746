''' <summary>
''' The item buttons of the main window and the order item dialog, on order 1: items of 5 and 2, total 7.
''' </summary>
Public Class OrderItemsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test opens its own window and database, starting on order 1 with items 5 and 2.
    ''' </summary>
    Private ReadOnly Window As New MainWindow()
    Private ReadOnly Form As MainForm = Window.Form

    <Fact>
    Public Sub AddItemRaisesTheTotalByItsQuantity()
        Window.InDialog(Form.tsbAddItem, Sub(dialog)
                                              Assert.Equal("1", dialog.Textbox1.Text)
                                              ' The dialog shows 1 while order 1 is current, and
                                              ' its product list holds 3 products.
                                              Assert.Equal(3, dialog.cboProduct.Items.Count)
                                              MainWindow.Enter(dialog.cboProduct, 2)
                                              MainWindow.Enter(dialog.Textbox2, "4")
                                              ' The parent total follows the dialog before any
                                              ' save: 7 + 4 = 11.
                                              Assert.Equal("11", Form.Textbox3.Text)
                                              MainWindow.Button(dialog.MaintenanceFormToolStrip1, "Save").PerformClick()
                                          End Sub)
        ' The new item is the third entry (index 2) and is stored with quantity 4 for order 1 and
        ' product 2.
        Assert.Equal(3, Form.lvwItems.Items.Count)
        Assert.Equal(4.0.ToString("n"), Form.lvwItems.Items(2).SubItems(1).Text)
        Assert.Equal(4.0, Window.Database.Execute("select orit_Quantity from OrderItems where orit_or_pk = 1 and orit_prod_pk = 2"))
    End Sub

    <Fact>
    Public Sub EditItemMovesTheTotalByTheDifference()
        ' The edit button works on the selected entry, so the first item (quantity 5) is selected
        ' first.
        Form.lvwItems.Items(0).Selected = True
        Window.InDialog(Form.tsbEditItem, Sub(dialog)
                                               Assert.Equal("5", dialog.Textbox2.Text)
                                               ' "05" parses to 5, so the total stays 7. Then 8
                                               ' moves it by 8 − 5, to 10, in the window, the list
                                               ' and the database.
                                               MainWindow.Enter(dialog.Textbox2, "05")
                                               Assert.Equal("7", Form.Textbox3.Text)
                                               MainWindow.Enter(dialog.Textbox2, "8")
                                               MainWindow.Button(dialog.MaintenanceFormToolStrip1, "Save").PerformClick()
                                           End Sub)
        Assert.Equal("10", Form.Textbox3.Text)
        Assert.Equal("Hex bolt M8|" & 8.0.ToString("n"), Window.ItemTexts()(0))
        Assert.Equal(8.0, Window.Database.Execute("select orit_Quantity from OrderItems where orit_pk = 1"))
    End Sub

    <Fact>
    Public Sub UndoInTheDialogPutsItemAndTotalBack()
        Form.lvwItems.Items(0).Selected = True
        ' Undo in the dialog brings back 5 in the dialog, 7 as the total and the item's list text
        ' after the dialog closes.
        Window.InDialog(Form.tsbEditItem, Sub(dialog)
                                               MainWindow.Enter(dialog.Textbox2, "8")
                                               Assert.Equal("10", Form.Textbox3.Text)
                                               MainWindow.Button(dialog.MaintenanceFormToolStrip1, "Undo").PerformClick()
                                               Assert.Equal("5", dialog.Textbox2.Text)
                                           End Sub)
        Assert.Equal("7", Form.Textbox3.Text)
        Assert.Equal("Hex bolt M8|" & 5.0.ToString("n"), Window.ItemTexts()(0))
    End Sub

    <Fact>
    Public Sub AQuantityThatDoesNotParseIsReportedAndTheDialogGoesOn()
        Form.lvwItems.Items(0).Selected = True
        Dim inDialog As Action(Of OrderItemsForm) = Sub(dialog)
                                                        ' "x" does not parse: the box goes back to "5", the
                                                        ' dialog stays open, and a later valid 8 still gives
                                                        ' 10.
                                                        MainWindow.Enter(dialog.Textbox2, "x")
                                                        Assert.Equal("5", dialog.Textbox2.Text)
                                                        Assert.True(dialog.Visible)
                                                        MainWindow.Enter(dialog.Textbox2, "8")
                                                        Assert.Equal("10", Form.Textbox3.Text)
                                                    End Sub
        ' ErrorsDuring wraps the whole dialog, so the one error counted is the one raised by "x".
        Dim errors As List(Of Exception) = MainWindow.ErrorsDuring(Sub() Window.InDialog(Form.tsbEditItem, inDialog))
        Assert.Single(errors)
    End Sub

    <Fact>
    Public Sub DeleteItemRemovesTheSelectedItem()
        ' The second item (quantity 2, key 2) is selected. Delete removes it from the list and the
        ' database, while the shown total stays 7.
        Form.lvwItems.Items(1).Selected = True
        Form.tsbDeleteItem.PerformClick()
        Assert.Equal({"Hex bolt M8|" & 5.0.ToString("n")}, Window.ItemTexts())
        Assert.Equal(0L, Window.Database.Execute("select count(*) from OrderItems where orit_pk = 2"))
        Assert.Equal("7", Form.Textbox3.Text)
    End Sub

    ''' <summary>
    ''' The form and its database are disposed after each test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Window.Dispose()
    End Sub

End Class
