Imports System.Runtime.ExceptionServices

''' <summary>
''' The program's main window, shown on a new database as the program shows it.
''' </summary>
Public NotInheritable Class MainWindow
    Implements IDisposable

    Public ReadOnly Database As New TestDatabase()
    Public ReadOnly Form As New MainForm()

    Public Sub New()
        Form.Show()
        Application.DoEvents()
    End Sub

    Public Shared Function Button(ByVal toolStrip As ToolStrip, ByVal text As String) As ToolStripItem
        Return toolStrip.Items.Cast(Of ToolStripItem)().Single(Function(item) item.Text = text)
    End Function

    Public Sub Click(ByVal text As String)
        Button(Form.MaintenanceFormToolStrip1, text).PerformClick()
    End Sub

    ''' <summary>
    ''' Clicks item, which opens the order item dialog, does what a user does there, and closes it.
    ''' </summary>
    Public Sub InDialog(ByVal item As ToolStripItem, ByVal action As Action(Of OrderItemsForm))
        Dim shown As Boolean = False
        Dim failure As Exception = Nothing
        Dim handler As EventHandler = Nothing
        handler = Sub(sender, e)
                      Dim dialog As OrderItemsForm = Application.OpenForms.OfType(Of OrderItemsForm)().FirstOrDefault(Function(f) f.Visible)
                      If dialog Is Nothing Then Return
                      RemoveHandler Application.Idle, handler
                      shown = True
                      Try
                          action(dialog)
                      Catch ex As Exception
                          failure = ex
                      End Try
                      dialog.Close()
                  End Sub
        AddHandler Application.Idle, handler
        item.PerformClick()
        RemoveHandler Application.Idle, handler
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
        Assert.True(shown, "The order item dialog did not show.")
    End Sub

    ''' <summary>
    ''' Enters a value into a box or picks it in a list, then tabs to the next control, as a user does.
    ''' </summary>
    Public Shared Sub Enter(ByVal control As Control, ByVal value As Object)
        Dim form As Form = control.FindForm()
        form.ActiveControl = control
        If TypeOf control Is ComboBox Then
            CType(control, ComboBox).SelectedValue = value
        Else
            control.Text = CStr(value)
        End If
        form.SelectNextControl(control, True, True, True, True)
    End Sub

    ''' <summary>
    ''' Does action and returns the errors that reached Application.ThreadException meanwhile.
    ''' </summary>
    Public Shared Function ErrorsDuring(ByVal action As Action) As List(Of Exception)
        Dim errors As New List(Of Exception)
        Dim handler As Threading.ThreadExceptionEventHandler = Sub(sender, e) errors.Add(e.Exception)
        AddHandler Application.ThreadException, handler
        Try
            action()
        Finally
            RemoveHandler Application.ThreadException, handler
        End Try
        Return errors
    End Function

    Public Function ItemTexts() As String()
        Return Form.lvwItems.Items.Cast(Of ListViewItem)().Select(Function(item) item.Text & "|" & item.SubItems(1).Text).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        Database.Dispose()
    End Sub

End Class
