Imports MicroFour.StrataFrame.Business

''' <summary>
''' The main window on the shipped orders: 1 (Baker, items 5 and 2), 2 (Dunn, item 10), 3 (none).
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a new window on a new database, so clicks and saves in one test do not reach
    ''' another.
    ''' </summary>
    Private ReadOnly Window As New MainWindow()
    ''' <summary>
    ''' VB runs field initializers in order, so Window exists when Form is read from it.
    ''' </summary>
    Private ReadOnly Form As MainForm = Window.Form

    <Fact>
    Public Sub ToolbarBrowsesTheOrders()
        ' On opening, the first order is shown with its total 5 + 2 = 7.
        Assert.Equal({"1", "Baker, Ada", "PO-1001", "7"}, {Form.Textbox1.Text, Form.cboCustomer.Text, Form.Textbox2.Text, Form.Textbox3.Text})
        Window.Click("Next")
        Assert.Equal({"2", "Dunn, Carl", "PO-1002", "10"}, {Form.Textbox1.Text, Form.cboCustomer.Text, Form.Textbox2.Text, Form.Textbox3.Text})
        Window.Click("Last")
        Assert.Equal("3", Form.Textbox1.Text)
        Window.Click("Previous")
        Assert.Equal("2", Form.Textbox1.Text)
        Window.Click("First")
        Assert.Equal("1", Form.Textbox1.Text)
    End Sub

    <Fact>
    Public Sub ItemListFollowsTheCurrentOrder()
        ' Each entry is the first column, then the second column's quantity formatted with "n" in
        ' the current culture. Order 3 has no items, so the list ends empty.
        Assert.Equal({"Hex bolt M8|" & 5.0.ToString("n"), "Wing nut M8|" & 2.0.ToString("n")}, Window.ItemTexts())
        Window.Click("Next")
        Assert.Equal({"Washer 8 mm|" & 10.0.ToString("n")}, Window.ItemTexts())
        Window.Click("Next")
        Assert.Empty(Window.ItemTexts())
    End Sub

    <Fact>
    Public Sub NewEditSaveAndDeleteAnOrder()
        Window.Click("New")
        Assert.Equal({"0", Today.ToString()}, {Form.Textbox3.Text, Form.OrdersBO1.or_Created.ToString()})
        ' Enter picks customer 3 by SelectedValue and tabs away, so the binding takes the value
        ' before Save.
        MainWindow.Enter(Form.cboCustomer, 3)
        MainWindow.Enter(Form.Textbox2, "PO-2000")
        Window.Click("Save")
        Assert.Equal("4", Form.Textbox1.Text)
        Assert.Equal(3L, Window.Database.Execute("select or_cust_pk from Orders where or_ponumber = 'PO-2000'"))
        Window.Click("Edit")
        MainWindow.Enter(Form.Textbox2, "PO-2001")
        Window.Click("Save")
        ' After one edit and save of the new order, its stored version is 1.
        Assert.Equal(1L, Window.Database.Execute("select or_Version from Orders where or_ponumber = 'PO-2001'"))
        Window.Click("Delete")
        Assert.Equal(0L, Window.Database.Execute("select count(*) from Orders where or_pk = 4"))
    End Sub

    <Fact>
    Public Sub SaveWritesANewOrderWithItsItems()
        Window.Click("New")
        ' The item is added to the order before it has been saved. One Save then stores the order
        ' with total 6, and the item points at the new key 4.
        Window.InDialog(Form.tsbAddItem, Sub(dialog)
                                               MainWindow.Enter(dialog.cboProduct, 2)
                                               MainWindow.Enter(dialog.Textbox2, "6")
                                           End Sub)
        Window.Click("Save")
        Assert.Equal(6.0, Window.Database.Execute("select or_TotalQuantity from Orders where or_pk = 4"))
        Assert.Equal(4L, Window.Database.Execute("select orit_or_pk from OrderItems where orit_prod_pk = 2 and orit_Quantity = 6"))
        ' The first column of the newly added item is empty; only its quantity shows.
        Assert.Equal({"|" & 6.0.ToString("n")}, Window.ItemTexts())
    End Sub

    <Fact>
    Public Sub AnEmptiedReceivedDateIsStoredAsNullAndShownEmpty()
        Window.Click("Edit")
        ' An emptied date is stored as DBNull. Moving to order 2 and back shows that neither order
        ' displays a leftover date.
        MainWindow.Enter(Form.DateBox1, "")
        Window.Click("Save")
        Assert.Equal(DBNull.Value, Window.Database.Execute("select ReceivedDate from Orders where or_pk = 1"))
        Window.Click("Next")
        Assert.Equal("", Form.DateBox1.Text)
        Window.Click("Previous")
        Assert.Equal("", Form.DateBox1.Text)
    End Sub

    <Fact>
    Public Sub SaveWithAValueThatDoesNotParseSavesNothing()
        Window.Click("Edit")
        MainWindow.Enter(Form.Textbox2, "PO-1009")
        ' Text is set directly rather than through Enter, so the bad date is only met by Save.
        ' Exactly one error reaches ThreadException, nothing is written, and Save stays on because
        ' the form is still editing.
        Form.DateBox1.Text = "abc"
        Assert.Single(MainWindow.ErrorsDuring(Sub() Window.Click("Save")))
        Assert.Equal("PO-1001", Window.Database.Execute("select or_ponumber from Orders where or_pk = 1"))
        Assert.True(MainWindow.Button(Form.MaintenanceFormToolStrip1, "Save").Enabled)
    End Sub

    <Fact>
    Public Sub FieldsAreReadOnlyUntilNewOrEdit()
        Assert.True(Form.Textbox2.ReadOnly AndAlso Form.DateBox1.ReadOnly AndAlso Not Form.cboCustomer.Enabled)
        Window.Click("Edit")
        ' Textbox1, Textbox3 and Textbox4 stay read-only even while editing.
        Assert.False(Form.Textbox2.ReadOnly OrElse Form.DateBox1.ReadOnly OrElse Not Form.cboCustomer.Enabled)
        Assert.True(Form.Textbox1.ReadOnly AndAlso Form.Textbox3.ReadOnly AndAlso Form.Textbox4.ReadOnly)
        Window.Click("Undo")
        Assert.True(Form.Textbox2.ReadOnly)
        Window.Click("New")
        Assert.False(Form.Textbox2.ReadOnly)
    End Sub

    <Fact>
    Public Sub SaveAndUndoAreOnWhileEditingOrChangedAndNavigationOnlyWhileNotEditing()
        Dim toolbar As ToolStrip = Form.MaintenanceFormToolStrip1
        ' The lambda reads the buttons anew on each call, in the order Save, Undo, Next, New.
        Dim enabled = Function() {"Save", "Undo", "Next", "New"}.Select(Function(text) MainWindow.Button(toolbar, text).Enabled).ToArray()
        Assert.Equal({False, False, True, True}, enabled())
        Window.Click("Edit")
        Assert.Equal({True, True, False, False}, enabled())
        Window.Click("Undo")
        ' The quantity is set in code while the form is not editing: 5 becomes 9, so the total is
        ' 9 + 2 = 11. The changes alone turn Save and Undo on, through the IsDirty branch of
        ' UpdateButtons, while navigation stays on because nothing is being edited.
        Form.OrderItemsBO1.orit_Quantity = 9
        Assert.Equal("11", Form.Textbox3.Text)
        Assert.Equal({True, True, True, True}, enabled())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Window.Dispose()
    End Sub

End Class
