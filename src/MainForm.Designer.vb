<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Me.components = New System.ComponentModel.Container()
        Dim BusinessObjectTranslationItem1 As MicroFour.StrataFrame.UI.Windows.Forms.BusinessObjectTranslationItem
        Dim ListPopulationSettings1 As MicroFour.StrataFrame.UI.ListPopulationSettings = New MicroFour.StrataFrame.UI.ListPopulationSettings()
        Dim ListViewPopulationColumn1 As MicroFour.StrataFrame.UI.ListViewPopulationColumn
        Dim ListViewPopulationColumn2 As MicroFour.StrataFrame.UI.ListViewPopulationColumn
        Dim ListViewPopulationSettings1 As MicroFour.StrataFrame.UI.ListViewPopulationSettings = New MicroFour.StrataFrame.UI.ListViewPopulationSettings()
        ListViewPopulationColumn1 = New MicroFour.StrataFrame.UI.ListViewPopulationColumn()
        ListViewPopulationColumn2 = New MicroFour.StrataFrame.UI.ListViewPopulationColumn()
        BusinessObjectTranslationItem1 = New MicroFour.StrataFrame.UI.Windows.Forms.BusinessObjectTranslationItem()
        Dim componentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.OrdersBO1 = New ChildUpdateParentExample.OrdersBO(Me.components)
        Me.OrderItemsBO1 = New ChildUpdateParentExample.OrderItemsBO(Me.components)
        Me.gfhMain = New MicroFour.StrataFrame.UI.Windows.Forms.GradientFormHeader(Me.components)
        Me.DefaultApplicationTheme1 = New MicroFour.StrataFrame.UI.Windows.Forms.DefaultApplicationTheme(Me.components)
        Me.Label1 = New MicroFour.StrataFrame.UI.Windows.Forms.Label()
        Me.Label2 = New MicroFour.StrataFrame.UI.Windows.Forms.Label()
        Me.Label3 = New MicroFour.StrataFrame.UI.Windows.Forms.Label()
        Me.Label4 = New MicroFour.StrataFrame.UI.Windows.Forms.Label()
        Me.Label5 = New MicroFour.StrataFrame.UI.Windows.Forms.Label()
        Me.Label6 = New MicroFour.StrataFrame.UI.Windows.Forms.Label()
        Me.Textbox1 = New MicroFour.StrataFrame.UI.Windows.Forms.Textbox()
        Me.cboCustomer = New MicroFour.StrataFrame.UI.Windows.Forms.ComboBox()
        Me.Textbox2 = New MicroFour.StrataFrame.UI.Windows.Forms.Textbox()
        Me.DateBox1 = New MicroFour.StrataFrame.UI.Windows.Forms.DateBox()
        Me.Textbox3 = New MicroFour.StrataFrame.UI.Windows.Forms.Textbox()
        Me.Textbox4 = New MicroFour.StrataFrame.UI.Windows.Forms.Textbox()
        Me.Label7 = New MicroFour.StrataFrame.UI.Windows.Forms.Label()
        Me.lvwItems = New MicroFour.StrataFrame.UI.Windows.Forms.ListView()
        Me.colhProduct = New System.Windows.Forms.ColumnHeader()
        Me.colhQuantity = New System.Windows.Forms.ColumnHeader()
        Me.cfdOrderItems = New MicroFour.StrataFrame.UI.Windows.Forms.ChildFormDialog(Me.components)
        Me.MaintenanceFormToolStrip1 = New MicroFour.StrataFrame.UI.Windows.Forms.MaintenanceFormToolStrip()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ThemedToolStrip1 = New MicroFour.StrataFrame.UI.Windows.Forms.ThemedToolStrip()
        Me.tsbAddItem = New System.Windows.Forms.ToolStripButton()
        Me.tsbEditItem = New System.Windows.Forms.ToolStripButton()
        Me.tsbDeleteItem = New System.Windows.Forms.ToolStripButton()
        CType(Me.DateBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ThemedToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OrdersBO1
        '
        Me.OrdersBO1.ParentContainer = Me
        Me.OrdersBO1.RowVersionOrTimestampColumn = "or_Version"
        Me.OrdersBO1.SynchronizingObject = Me
        Me.OrdersBO1.UpdateConcurrencyType = MicroFour.StrataFrame.Data.ConcurrencyTypeOptions.OptimisticRowVersion
        '
        'OrderItemsBO1
        '
        Me.OrderItemsBO1.ParentBusinessObject = Me.OrdersBO1
        Me.OrderItemsBO1.ParentContainer = Me
        Me.OrderItemsBO1.RowVersionOrTimestampColumn = "orit_Version"
        Me.OrderItemsBO1.SynchronizingObject = Me
        Me.OrderItemsBO1.UpdateConcurrencyType = MicroFour.StrataFrame.Data.ConcurrencyTypeOptions.OptimisticRowVersion
        '
        'gfhMain
        '
        Me.gfhMain.DetailText = "Demonstrates how a child BO can update a parent BO whenever relevant data in the " & _
            "child changes."
        Me.gfhMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.gfhMain.Location = New System.Drawing.Point(0, 0)
        Me.gfhMain.Name = "gfhMain"
        Me.gfhMain.ParentContainer = Me
        Me.gfhMain.PropertyToLocalize = "Title"
        Me.gfhMain.Size = New System.Drawing.Size(618, 60)
        Me.gfhMain.TabIndex = 0
        Me.gfhMain.Title = "Child Updating Parent Example"
        '
        'DefaultApplicationTheme1
        '
        Me.DefaultApplicationTheme1.SynchronizingObject = Me
        Me.DefaultApplicationTheme1.Theme = MicroFour.StrataFrame.UI.Windows.Forms.ApplicationThemeName.AquaTurquoise
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.IgnoreManageReadOnlyState = True
        Me.Label1.Location = New System.Drawing.Point(26, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.ParentContainer = Me
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Order ID:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.IgnoreManageReadOnlyState = True
        Me.Label2.Location = New System.Drawing.Point(26, 123)
        Me.Label2.Name = "Label2"
        Me.Label2.ParentContainer = Me
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Customer:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.IgnoreManageReadOnlyState = True
        Me.Label3.Location = New System.Drawing.Point(26, 153)
        Me.Label3.Name = "Label3"
        Me.Label3.ParentContainer = Me
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "PO Number:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.IgnoreManageReadOnlyState = True
        Me.Label4.Location = New System.Drawing.Point(26, 182)
        Me.Label4.Name = "Label4"
        Me.Label4.ParentContainer = Me
        Me.Label4.Size = New System.Drawing.Size(82, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Received Date:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.IgnoreManageReadOnlyState = True
        Me.Label5.Location = New System.Drawing.Point(26, 211)
        Me.Label5.Name = "Label5"
        Me.Label5.ParentContainer = Me
        Me.Label5.Size = New System.Drawing.Size(76, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Total Quantity:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.IgnoreManageReadOnlyState = True
        Me.Label6.Location = New System.Drawing.Point(26, 240)
        Me.Label6.Name = "Label6"
        Me.Label6.ParentContainer = Me
        Me.Label6.Size = New System.Drawing.Size(47, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Created:"
        '
        'Textbox1
        '
        Me.Textbox1.BindingEditable = True
        Me.Textbox1.BindingField = "or_pk"
        Me.Textbox1.BusinessObject = Me.OrdersBO1
        Me.Textbox1.BusinessObjectEvaluated = True
        Me.Textbox1.IgnoreManageReadOnlyState = True
        Me.Textbox1.Location = New System.Drawing.Point(139, 91)
        Me.Textbox1.Name = "Textbox1"
        Me.Textbox1.ReadOnly = True
        Me.Textbox1.Size = New System.Drawing.Size(100, 20)
        Me.Textbox1.TabIndex = 7
        '
        'cboCustomer
        '
        Me.cboCustomer.BindingField = "or_cust_pk"
        Me.cboCustomer.BusinessObject = Me.OrdersBO1
        Me.cboCustomer.BusinessObjectEvaluated = True
        Me.cboCustomer.FormattingEnabled = True
        Me.cboCustomer.Location = New System.Drawing.Point(139, 120)
        Me.cboCustomer.Name = "cboCustomer"
        Me.cboCustomer.ParentContainer = Me
        ListPopulationSettings1.BusinessObjectType = "ChildUpdateParentExample.CustomersBO"
        ListPopulationSettings1.DisplayFieldNames.AddRange(New String() {"cust_FirstName", "cust_MiddleName", "cust_LastName"})
        ListPopulationSettings1.DropDownFormatString = ""
        ListPopulationSettings1.FormatString = "{2}, {0}"
        ListPopulationSettings1.MethodToExecute = "FillForList;"
        ListPopulationSettings1.ValueMember = "cust_pk"
        Me.cboCustomer.PopulationDataSourceSettings = ListPopulationSettings1
        Me.cboCustomer.PopulationType = MicroFour.StrataFrame.UI.ListPopulationType.DataSource
        Me.cboCustomer.Size = New System.Drawing.Size(195, 21)
        Me.cboCustomer.TabIndex = 8
        '
        'Textbox2
        '
        Me.Textbox2.BindingEditable = True
        Me.Textbox2.BindingField = "or_ponumber"
        Me.Textbox2.BusinessObject = Me.OrdersBO1
        Me.Textbox2.BusinessObjectEvaluated = True
        Me.Textbox2.Location = New System.Drawing.Point(139, 150)
        Me.Textbox2.Name = "Textbox2"
        Me.Textbox2.Size = New System.Drawing.Size(100, 20)
        Me.Textbox2.TabIndex = 9
        '
        'DateBox1
        '
        Me.DateBox1.BindingEditable = True
        Me.DateBox1.BindingField = "ReceivedDate"
        Me.DateBox1.BusinessObject = Me.OrdersBO1
        Me.DateBox1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DateBox1.Location = New System.Drawing.Point(139, 179)
        Me.DateBox1.Name = "DateBox1"
        Me.DateBox1.Size = New System.Drawing.Size(100, 20)
        Me.DateBox1.TabIndex = 10
        '
        'Textbox3
        '
        Me.Textbox3.BindingEditable = True
        Me.Textbox3.BindingField = "or_TotalQuantity"
        Me.Textbox3.BusinessObject = Me.OrdersBO1
        Me.Textbox3.BusinessObjectEvaluated = True
        Me.Textbox3.IgnoreManageReadOnlyState = True
        Me.Textbox3.Location = New System.Drawing.Point(139, 208)
        Me.Textbox3.Name = "Textbox3"
        Me.Textbox3.ReadOnly = True
        Me.Textbox3.Size = New System.Drawing.Size(100, 20)
        Me.Textbox3.TabIndex = 11
        '
        'Textbox4
        '
        Me.Textbox4.BindingEditable = True
        Me.Textbox4.BindingField = "or_Created"
        Me.Textbox4.BusinessObject = Me.OrdersBO1
        Me.Textbox4.BusinessObjectEvaluated = True
        Me.Textbox4.IgnoreManageReadOnlyState = True
        Me.Textbox4.Location = New System.Drawing.Point(139, 237)
        Me.Textbox4.Name = "Textbox4"
        Me.Textbox4.ReadOnly = True
        Me.Textbox4.Size = New System.Drawing.Size(195, 20)
        Me.Textbox4.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.IgnoreManageReadOnlyState = True
        Me.Label7.Location = New System.Drawing.Point(26, 274)
        Me.Label7.Name = "Label7"
        Me.Label7.ParentContainer = Me
        Me.Label7.Size = New System.Drawing.Size(73, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Items Ordered"
        '
        'lvwItems
        '
        Me.lvwItems.AddObject = CType(Me.tsbAddItem, System.ComponentModel.Component)
        Me.lvwItems.AutoNavigateToSelectedRecord = True
        Me.lvwItems.AutoSnapshotKey = "items"
        Me.lvwItems.BusinessObject = Me.OrderItemsBO1
        Me.lvwItems.CausesValidation = False
        Me.lvwItems.ChildForm = Me.cfdOrderItems
        Me.lvwItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colhProduct, Me.colhQuantity})
        Me.lvwItems.DeleteObject = CType(Me.tsbDeleteItem, System.ComponentModel.Component)
        Me.lvwItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwItems.EditObject = CType(Me.tsbEditItem, System.ComponentModel.Component)
        Me.lvwItems.FullRowSelect = True
        Me.lvwItems.HideSelection = False
        Me.lvwItems.Location = New System.Drawing.Point(0, 0)
        Me.lvwItems.MultiSelect = False
        Me.lvwItems.Name = "lvwItems"
        Me.lvwItems.ParentContainer = Me
        Me.lvwItems.PopulateOnFormLoad = MicroFour.StrataFrame.UI.PopulateOnLoadOptions.None
        ListViewPopulationSettings1.BusinessObjectType = "ChildUpdateParentExample.OrderItemsBO"
        ListViewPopulationSettings1.DisplayFieldNames.AddRange(New String() {"ProductName", "orit_Quantity"})
        ListViewPopulationSettings1.DropDownFormatString = ""
        ListViewPopulationColumn1.FormatString = "{0}"
        ListViewPopulationColumn1.PopulationType = MicroFour.StrataFrame.UI.ListViewColumnPopulationType.FormattedString
        ListViewPopulationColumn2.FormatString = "{1:n}"
        ListViewPopulationColumn2.PopulationType = MicroFour.StrataFrame.UI.ListViewColumnPopulationType.FormattedString
        ListViewPopulationSettings1.FormatColumns.AddRange(New MicroFour.StrataFrame.UI.ListViewPopulationColumn() {ListViewPopulationColumn1, ListViewPopulationColumn2})
        ListViewPopulationSettings1.FormatString = "{0}"
        ListViewPopulationSettings1.MethodToExecute = "CopyDataFrom;MicroFour.StrataFrame.Business.BusinessLayerBase,MicroFour.StrataFrame.Bus" & _
            "iness.BusinessCloneDataType"
        ListViewPopulationSettings1.ValueMember = "orit_pk"
        Me.lvwItems.PopulationDataSourceSettings = ListViewPopulationSettings1
        Me.lvwItems.Size = New System.Drawing.Size(577, 187)
        Me.lvwItems.TabIndex = 14
        Me.lvwItems.UseCompatibleStateImageBehavior = False
        Me.lvwItems.View = System.Windows.Forms.View.Details
        '
        'colhProduct
        '
        Me.colhProduct.Text = "Product"
        Me.colhProduct.Width = 461
        '
        'colhQuantity
        '
        Me.colhQuantity.Text = "Qty"
        Me.colhQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colhQuantity.Width = 105
        '
        'cfdOrderItems
        '
        BusinessObjectTranslationItem1.DestinationBusinessObject = "OrderItemsForm._OrderItemsBO1"
        BusinessObjectTranslationItem1.SourceBusinessObject = "MainForm._OrderItemsBO1"
        Me.cfdOrderItems.BusinessObjectTranslations.AddRange(New MicroFour.StrataFrame.UI.Windows.Forms.BusinessObjectTranslationItem() {BusinessObjectTranslationItem1})
        Me.cfdOrderItems.ChildForm = "ChildUpdateParentExample.OrderItemsForm"
        Me.cfdOrderItems.ParentForm = Me
        '
        'MaintenanceFormToolStrip1
        '
        Me.MaintenanceFormToolStrip1.AllowMerge = False
        Me.MaintenanceFormToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.MaintenanceFormToolStrip1.Location = New System.Drawing.Point(0, 60)
        Me.MaintenanceFormToolStrip1.Name = "MaintenanceFormToolStrip1"
        Me.MaintenanceFormToolStrip1.ParentContainer = Me
        Me.MaintenanceFormToolStrip1.Size = New System.Drawing.Size(618, 25)
        Me.MaintenanceFormToolStrip1.TabIndex = 15
        Me.MaintenanceFormToolStrip1.Text = "MaintenanceFormToolStrip1"
        Me.MaintenanceFormToolStrip1.UseAlternateThemeColors = True
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.lvwItems)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(577, 187)
        Me.ToolStripContainer1.Location = New System.Drawing.Point(29, 290)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(577, 212)
        Me.ToolStripContainer1.TabIndex = 16
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ThemedToolStrip1)
        '
        'ThemedToolStrip1
        '
        Me.ThemedToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ThemedToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAddItem, Me.tsbEditItem, Me.tsbDeleteItem})
        Me.ThemedToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ThemedToolStrip1.Name = "ThemedToolStrip1"
        Me.ThemedToolStrip1.Size = New System.Drawing.Size(188, 25)
        Me.ThemedToolStrip1.TabIndex = 0
        '
        'tsbAddItem
        '
        Me.tsbAddItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbAddItem.Image = CType(componentResourceManager.GetObject("tsbAddItem.Image"), System.Drawing.Image)
        Me.tsbAddItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddItem.Name = "tsbAddItem"
        Me.tsbAddItem.Size = New System.Drawing.Size(55, 22)
        Me.tsbAddItem.Text = "Add Item"
        '
        'tsbEditItem
        '
        Me.tsbEditItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbEditItem.Image = CType(componentResourceManager.GetObject("tsbEditItem.Image"), System.Drawing.Image)
        Me.tsbEditItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEditItem.Name = "tsbEditItem"
        Me.tsbEditItem.Size = New System.Drawing.Size(54, 22)
        Me.tsbEditItem.Text = "Edit Item"
        '
        'tsbDeleteItem
        '
        Me.tsbDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbDeleteItem.Image = CType(componentResourceManager.GetObject("tsbDeleteItem.Image"), System.Drawing.Image)
        Me.tsbDeleteItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDeleteItem.Name = "tsbDeleteItem"
        Me.tsbDeleteItem.Size = New System.Drawing.Size(67, 22)
        Me.tsbDeleteItem.Text = "Delete Item"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(618, 514)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.MaintenanceFormToolStrip1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Textbox4)
        Me.Controls.Add(Me.Textbox3)
        Me.Controls.Add(Me.DateBox1)
        Me.Controls.Add(Me.Textbox2)
        Me.Controls.Add(Me.cboCustomer)
        Me.Controls.Add(Me.Textbox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.gfhMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "MainForm"
        Me.PrimaryBusinessObject = Me.OrdersBO1
        Me.ShowInTaskbar = True
        Me.Text = "Example of Child BO updating Parent BO"
        CType(Me.DateBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ThemedToolStrip1.ResumeLayout(False)
        Me.ThemedToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OrdersBO1 As ChildUpdateParentExample.OrdersBO
    Friend WithEvents OrderItemsBO1 As ChildUpdateParentExample.OrderItemsBO
    Friend WithEvents gfhMain As MicroFour.StrataFrame.UI.Windows.Forms.GradientFormHeader
    Friend WithEvents DefaultApplicationTheme1 As MicroFour.StrataFrame.UI.Windows.Forms.DefaultApplicationTheme
    Friend WithEvents Label5 As MicroFour.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents Label4 As MicroFour.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents Label3 As MicroFour.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents Label2 As MicroFour.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents Label1 As MicroFour.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents Label7 As MicroFour.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents Textbox4 As MicroFour.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents Textbox3 As MicroFour.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents DateBox1 As MicroFour.StrataFrame.UI.Windows.Forms.DateBox
    Friend WithEvents Textbox2 As MicroFour.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents cboCustomer As MicroFour.StrataFrame.UI.Windows.Forms.ComboBox
    Friend WithEvents Textbox1 As MicroFour.StrataFrame.UI.Windows.Forms.Textbox
    Friend WithEvents Label6 As MicroFour.StrataFrame.UI.Windows.Forms.Label
    Friend WithEvents lvwItems As MicroFour.StrataFrame.UI.Windows.Forms.ListView
    Friend WithEvents colhProduct As System.Windows.Forms.ColumnHeader
    Friend WithEvents colhQuantity As System.Windows.Forms.ColumnHeader
    Friend WithEvents cfdOrderItems As MicroFour.StrataFrame.UI.Windows.Forms.ChildFormDialog
    Friend WithEvents MaintenanceFormToolStrip1 As MicroFour.StrataFrame.UI.Windows.Forms.MaintenanceFormToolStrip
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tsbAddItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDeleteItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEditItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ThemedToolStrip1 As MicroFour.StrataFrame.UI.Windows.Forms.ThemedToolStrip

End Class
