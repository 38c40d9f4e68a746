' Stand-in for the tool strips, header and theme of the application framework that the program
' imports, which no registry serves. Themes stay plain: the system colours are kept.
Imports MicroFour.StrataFrame.Business

Namespace UI.Windows.Forms

    Public Enum ApplicationThemeName
        AquaTurquoise
    End Enum

    Public Class DefaultApplicationTheme
        Inherits Component

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Theme As ApplicationThemeName
        Public Property SynchronizingObject As ISynchronizeInvoke
    End Class

    Public Class ThemedToolStrip
        Inherits ToolStrip

        Public Sub New()
            MyBase.New(New ToolStripItem() {})
        End Sub
    End Class

    ''' <summary>
    ''' First, Previous, Next, Last, New, Edit, Delete, Save and Undo for the form it sits on.
    ''' Navigation is off while the form is editing; Save and Undo are on while it is editing or has
    ''' changes.
    ''' </summary>
    Public Class MaintenanceFormToolStrip
        Inherits ThemedToolStrip

        Private _ParentContainer As ContainerControl
        Private ReadOnly _OnWhileIdle, _OnForARecord, _OnWhileChanging As ToolStripItem()

        Public Sub New()
            _OnWhileIdle = {AddButton("First", Sub() Primary.MoveFirst()), AddButton("Previous", Sub() Primary.MovePrevious()), AddButton("Next", Sub() Primary.MoveNext()), AddButton("Last", Sub() Primary.MoveLast()), AddButton("New", Sub() Primary.Add())}
            _OnForARecord = {AddButton("Edit", Sub() Primary.Edit()), AddButton("Delete", Sub() Primary.DeleteCurrentRow())}
            _OnWhileChanging = {AddButton("Save", Sub() Form.Save()), AddButton("Undo", Sub() Form.Undo())}
        End Sub

        Public Property UseAlternateThemeColors As Boolean

        Public Property ParentContainer As ContainerControl
            Get
                Return _ParentContainer
            End Get
            Set(ByVal value As ContainerControl)
                If Form IsNot Nothing Then RemoveHandler Form.BusinessObjectsChanged, AddressOf UpdateButtons
                _ParentContainer = value
                If Form IsNot Nothing Then AddHandler Form.BusinessObjectsChanged, AddressOf UpdateButtons
            End Set
        End Property

        Private ReadOnly Property Form As StandardForm
            Get
                Return TryCast(_ParentContainer, StandardForm)
            End Get
        End Property

        Private ReadOnly Property Primary As BusinessLayer
            Get
                Return Form.PrimaryBusinessObject
            End Get
        End Property

        Private Function AddButton(ByVal text As String, ByVal action As Action) As ToolStripItem
            Return Items.Add(text, Nothing, Sub(sender, e) action())
        End Function

        Private Sub UpdateButtons()
            Dim editing As Boolean = Form.IsEditing
            Dim hasRecord As Boolean = Primary IsNot Nothing AndAlso Primary.Count > 0
            For Each button As ToolStripItem In _OnWhileIdle
                button.Enabled = Not editing
            Next
            For Each button As ToolStripItem In _OnForARecord
                button.Enabled = Not editing AndAlso hasRecord
            Next
            For Each button As ToolStripItem In _OnWhileChanging
                button.Enabled = editing OrElse Form.IsDirty
            Next
        End Sub

    End Class

    ''' <summary>
    ''' The band at the top of a form that shows its Title and DetailText.
    ''' </summary>
    Public Class GradientFormHeader
        Inherits Control

        Private _Title As String = String.Empty
        Private _DetailText As String = String.Empty

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
            DoubleBuffered = True
        End Sub

        Public Property ParentContainer As ContainerControl
        Public Property PropertyToLocalize As String

        Public Property Title As String
            Get
                Return _Title
            End Get
            Set(ByVal value As String)
                _Title = value
                Invalidate()
            End Set
        End Property

        Public Property DetailText As String
            Get
                Return _DetailText
            End Get
            Set(ByVal value As String)
                _DetailText = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using background As New Drawing2D.LinearGradientBrush(ClientRectangle, SystemColors.Window, SystemColors.Control, Drawing2D.LinearGradientMode.Horizontal), titleFont As New Font(Font.FontFamily, 12, FontStyle.Bold)
                e.Graphics.FillRectangle(background, ClientRectangle)
                e.Graphics.DrawString(_Title, titleFont, SystemBrushes.ControlText, 10, 8)
                e.Graphics.DrawString(_DetailText, Font, SystemBrushes.ControlText, New RectangleF(12, 32, Width - 24, Height - 32))
            End Using
        End Sub

    End Class

End Namespace
