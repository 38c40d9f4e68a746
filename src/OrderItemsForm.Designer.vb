<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderItemsForm
    Inherits MicroFour.StrataFrame.UI.Windows.Forms.StandardForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ListPopulationSettings1 As MicroFour.StrataFrame.UI.ListPopulationSettings = New MicroFour.StrataFrame.UI.ListPopulationSettings
        Me.gfhMain = New MicroFour.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.Textbox2 = New MicroFour.StrataFrame.UI.Windows.Forms.Textbox
        Me.cboProduct = New MicroFour.StrataFrame.UI.Windows.Forms.ComboBox
        Me.Textbox1 = New MicroFour.StrataFrame.UI.Windows.Forms.Textbox
        Me.Label3 = New MicroFour.StrataFrame.UI.Windows.Forms.Label
        Me.Label2 = New MicroFour.StrataFrame.UI.Windows.Forms.Label
        Me.Label1 = New MicroFour.StrataFrame.UI.Windows.Forms.Label
        Me.MaintenanceFormToolStrip1 = New MicroFour.StrataFrame.UI.Windows.Forms.MaintenanceFormToolStrip
        Me.OrderItemsBO1 = New OrderItemsBO(Me.components)
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'gfhMain
        '
        Me.gfhMain.DetailText = "Add or edit items being ordered."
        Me.gfhMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.gfhMain.Location = New System.Drawing.Point(0, 0)
        Me.gfhMain.Name = "gfhMain"
        Me.gfhMain.ParentContainer = Me
        Me.gfhMain.PropertyToLocalize = "Title"
        Me.gfhMain.Size = New System.Drawing.Size(424, 60)
        Me.gfhMain.TabIndex = 0
        Me.gfhMain.Title = "Order Item Details"
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Textbox2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.cboProduct)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Textbox1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label3)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(424, 114)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 60)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(424, 139)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MaintenanceFormToolStrip1)
        '
        'Textbox2
        '
        Me.Textbox2.BindingEditable = True
        Me.Textbox2.BindingField = "orit_Quantity"
        Me.Textbox2.BusinessObject = Me.OrderItemsBO1
        Me.Textbox2.BusinessObjectEvaluated = True
        Me.Textbox2.Location = New System.Drawing.Point(111, 71)
        Me.Textbox2.Name = "Textbox2"
        Me.Textbox2.Size = New System.Drawing.Size(100, 20)
        Me.Textbox2.TabIndex = 5
        '
        'cboProduct
        '
        Me.cboProduct.BindingField = "orit_prod_pk"
        Me.cboProduct.BusinessObject = Me.OrderItemsBO1
        Me.cboProduct.BusinessObjectEvaluated = True
        Me.cboProduct.FormattingEnabled = True
        Me.cboProduct.Location = New System.Drawing.Point(111, 43)
        Me.cboProduct.Name = "cboProduct"
        Me.cboProduct.ParentContainer = Me
        ListPopulationSettings1.BusinessObjectType = "ChildUpdateParentExample.ProductsBO"
        ListPopulationSettings1.DisplayFieldNames.AddRange(New String() {"prod_Name"})
        ListPopulationSettings1.DropDownFormatString = ""
        ListPopulationSettings1.FormatString = "{0}"
        ListPopulationSettings1.MethodToExecute = "FillForList;"
        ListPopulationSettings1.ValueMember = "prod_pk"
        Me.cboProduct.PopulationDataSourceSettings = ListPopulationSettings1
        Me.cboProduct.PopulationType = MicroFour.StrataFrame.UI.ListPopulationType.BusinessObject
        Me.cboProduct.Size = New System.Drawing.Size(306, 21)
        Me.cboProduct.TabIndex = 4
        '
        'Textbox1
        '
        Me.Textbox1.BindingEditable = True
        Me.Textbox1.BindingField = "orit_or_pk"
        Me.Textbox1.BusinessObject = Me.OrderItemsBO1
        Me.Textbox1.BusinessObjectEvaluated = True
        Me.Textbox1.Location = New System.Drawing.Point(111, 16)
        Me.Textbox1.Name = "Textbox1"
        Me.Textbox1.Size = New System.Drawing.Size(100, 20)
        Me.Textbox1.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.IgnoreManageReadOnlyState = True
        Me.Label3.Location = New System.Drawing.Point(13, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.ParentContainer = Me
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Quantity:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.IgnoreManageReadOnlyState = True
        Me.Label2.Location = New System.Drawing.Point(13, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.ParentContainer = Me
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Product:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.IgnoreManageReadOnlyState = True
        Me.Label1.Location = New System.Drawing.Point(13, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.ParentContainer = Me
        Me.Label1.Size = New System.Drawing.Size(76, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Order Number:"
        '
        'MaintenanceFormToolStrip1
        '
        Me.MaintenanceFormToolStrip1.AllowMerge = False
        Me.MaintenanceFormToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MaintenanceFormToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.MaintenanceFormToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MaintenanceFormToolStrip1.Name = "MaintenanceFormToolStrip1"
        Me.MaintenanceFormToolStrip1.ParentContainer = Me
        Me.MaintenanceFormToolStrip1.Size = New System.Drawing.Size(424, 25)
        Me.MaintenanceFormToolStrip1.Stretch = True
        Me.MaintenanceFormToolStrip1.TabIndex = 0
        Me.MaintenanceFormToolStrip1.Text = "MaintenanceFormToolStrip1"
        Me.MaintenanceFormToolStrip1.UseAlternateThemeColors = True
        '
        'OrderItemsBO1
        '
        Me.OrderItemsBO1.ParentContainer = Me
        Me.OrderItemsBO1.RowVersionOrTimestampColumn = "orit_Version"
        Me.OrderItemsBO1.SynchronizingObject = Me
        Me.OrderItemsBO1.UpdateConcurrencyType = MicroFour.StrataFrame.Data.ConcurrencyTypeOptions.OptimisticRowVersion
        '
        'OrderItemsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 199)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.gfhMain)
        Me.Name = "OrderItemsForm"
        Me.PrimaryBusinessObject = Me.OrderItemsBO1
        Me.Text = "Order Items"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gfhMain As MicroFour.StrataFrame.UI.Windows.Forms.GradientFormHeader
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MaintenanceFormToolStrip1 As MicroFour.StrataFrame.UI.Windows.Forms.MaintenanceFormToolStrip
    Friend WithEvents Label1 As MicroFour.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents Textbox2 As MicroFour.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents cboProduct As MicroFour.StrataFrame.UI.Windows.Forms.ComboBox
    Friend WithEvents Textbox1 As MicroFour.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents Label3 As MicroFour.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents Label2 As MicroFour.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents OrderItemsBO1 As ChildUpdateParentExample.OrderItemsBO
End Class
