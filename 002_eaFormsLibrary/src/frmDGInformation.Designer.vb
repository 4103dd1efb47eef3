<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDGInformation
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDGInformation))
        Me.lbElementTypes = New System.Windows.Forms.Label
        Me.cbMDGs = New System.Windows.Forms.ComboBox
        Me.lbMDGs = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btAddPair = New System.Windows.Forms.Button
        Me.gbElementTypes = New System.Windows.Forms.GroupBox
        Me.lbSearchTerm = New System.Windows.Forms.Label
        Me.tbSearchTerm = New System.Windows.Forms.TextBox
        Me.cbMainStereotype = New System.Windows.Forms.ComboBox
        Me.lbAvailableStereotypes = New System.Windows.Forms.Label
        Me.lbPairs = New System.Windows.Forms.ListBox
        Me.tbStereotypes = New System.Windows.Forms.TextBox
        Me.lstbStereotypes = New System.Windows.Forms.ListBox
        Me.lbStereotypes = New System.Windows.Forms.Label
        Me.lbMDGElement = New System.Windows.Forms.Label
        Me.tbMDGCoreElement = New System.Windows.Forms.TextBox
        Me.cbStereotypes = New System.Windows.Forms.ComboBox
        Me.cbElementTypes = New System.Windows.Forms.ComboBox
        Me.btCreateNewTaggedValue = New System.Windows.Forms.Button
        Me.gbColumnDefinitions = New System.Windows.Forms.GroupBox
        Me.dgElements = New System.Windows.Forms.DataGridView
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSource = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colType = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.ComboBoxValues = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ComboBoxDefaultValues = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.IsReadOnlyColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.DGSortColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.btCancelForm = New System.Windows.Forms.Button
        Me.btSaveDefinition = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbDGName = New System.Windows.Forms.TextBox
        Me.llhelp_datagrid = New System.Windows.Forms.LinkLabel
        Me.lv1 = New System.Windows.Forms.ListView
        Me.btUpdateListView = New System.Windows.Forms.Button
        Me.gbElementTypes.SuspendLayout()
        Me.gbColumnDefinitions.SuspendLayout()
        CType(Me.dgElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbElementTypes
        '
        Me.lbElementTypes.AutoSize = True
        Me.lbElementTypes.Location = New System.Drawing.Point(6, 46)
        Me.lbElementTypes.Name = "lbElementTypes"
        Me.lbElementTypes.Size = New System.Drawing.Size(79, 13)
        Me.lbElementTypes.TabIndex = 2
        Me.lbElementTypes.Text = "Element type(s)"
        '
        'cbMDGs
        '
        Me.cbMDGs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbMDGs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMDGs.FormattingEnabled = True
        Me.cbMDGs.Location = New System.Drawing.Point(136, 19)
        Me.cbMDGs.Name = "cbMDGs"
        Me.cbMDGs.Size = New System.Drawing.Size(582, 21)
        Me.cbMDGs.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.cbMDGs, "Select any MDG that may be required from dropdown list else leave as the default" & _
                " for EA core elements")
        '
        'lbMDGs
        '
        Me.lbMDGs.AutoSize = True
        Me.lbMDGs.BackColor = System.Drawing.SystemColors.Control
        Me.lbMDGs.Location = New System.Drawing.Point(7, 22)
        Me.lbMDGs.Name = "lbMDGs"
        Me.lbMDGs.Size = New System.Drawing.Size(81, 13)
        Me.lbMDGs.TabIndex = 4
        Me.lbMDGs.Text = "MDG or Search"
        '
        'btAddPair
        '
        Me.btAddPair.Enabled = False
        Me.btAddPair.Location = New System.Drawing.Point(738, 137)
        Me.btAddPair.Name = "btAddPair"
        Me.btAddPair.Size = New System.Drawing.Size(75, 23)
        Me.btAddPair.TabIndex = 13
        Me.btAddPair.Text = "Use"
        Me.ToolTip1.SetToolTip(Me.btAddPair, "Add pair to definition")
        Me.btAddPair.UseVisualStyleBackColor = True
        Me.btAddPair.Visible = False
        '
        'gbElementTypes
        '
        Me.gbElementTypes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbElementTypes.Controls.Add(Me.lbSearchTerm)
        Me.gbElementTypes.Controls.Add(Me.tbSearchTerm)
        Me.gbElementTypes.Controls.Add(Me.cbMainStereotype)
        Me.gbElementTypes.Controls.Add(Me.lbAvailableStereotypes)
        Me.gbElementTypes.Controls.Add(Me.lbPairs)
        Me.gbElementTypes.Controls.Add(Me.tbStereotypes)
        Me.gbElementTypes.Controls.Add(Me.lstbStereotypes)
        Me.gbElementTypes.Controls.Add(Me.lbStereotypes)
        Me.gbElementTypes.Controls.Add(Me.lbMDGElement)
        Me.gbElementTypes.Controls.Add(Me.btAddPair)
        Me.gbElementTypes.Controls.Add(Me.lbMDGs)
        Me.gbElementTypes.Controls.Add(Me.lbElementTypes)
        Me.gbElementTypes.Controls.Add(Me.tbMDGCoreElement)
        Me.gbElementTypes.Controls.Add(Me.cbStereotypes)
        Me.gbElementTypes.Controls.Add(Me.cbMDGs)
        Me.gbElementTypes.Controls.Add(Me.cbElementTypes)
        Me.gbElementTypes.Location = New System.Drawing.Point(5, 32)
        Me.gbElementTypes.Name = "gbElementTypes"
        Me.gbElementTypes.Size = New System.Drawing.Size(964, 257)
        Me.gbElementTypes.TabIndex = 15
        Me.gbElementTypes.TabStop = False
        Me.gbElementTypes.Text = "Required elements / stereotypes"
        Me.ToolTip1.SetToolTip(Me.gbElementTypes, "This group is used to define the elements that we want to output")
        '
        'lbSearchTerm
        '
        Me.lbSearchTerm.AutoSize = True
        Me.lbSearchTerm.Location = New System.Drawing.Point(7, 226)
        Me.lbSearchTerm.Name = "lbSearchTerm"
        Me.lbSearchTerm.Size = New System.Drawing.Size(64, 13)
        Me.lbSearchTerm.TabIndex = 19
        Me.lbSearchTerm.Text = "Search term"
        '
        'tbSearchTerm
        '
        Me.tbSearchTerm.Location = New System.Drawing.Point(136, 226)
        Me.tbSearchTerm.Name = "tbSearchTerm"
        Me.tbSearchTerm.Size = New System.Drawing.Size(322, 20)
        Me.tbSearchTerm.TabIndex = 18
        '
        'cbMainStereotype
        '
        Me.cbMainStereotype.FormattingEnabled = True
        Me.cbMainStereotype.Location = New System.Drawing.Point(136, 73)
        Me.cbMainStereotype.Name = "cbMainStereotype"
        Me.cbMainStereotype.Size = New System.Drawing.Size(582, 21)
        Me.cbMainStereotype.TabIndex = 17
        Me.cbMainStereotype.Visible = False
        '
        'lbAvailableStereotypes
        '
        Me.lbAvailableStereotypes.AutoSize = True
        Me.lbAvailableStereotypes.Location = New System.Drawing.Point(6, 125)
        Me.lbAvailableStereotypes.Name = "lbAvailableStereotypes"
        Me.lbAvailableStereotypes.Size = New System.Drawing.Size(107, 13)
        Me.lbAvailableStereotypes.TabIndex = 16
        Me.lbAvailableStereotypes.Text = "Available stereotypes"
        '
        'lbPairs
        '
        Me.lbPairs.Enabled = False
        Me.lbPairs.FormattingEnabled = True
        Me.lbPairs.Location = New System.Drawing.Point(502, 171)
        Me.lbPairs.Name = "lbPairs"
        Me.lbPairs.Size = New System.Drawing.Size(216, 69)
        Me.lbPairs.TabIndex = 15
        Me.lbPairs.Visible = False
        '
        'tbStereotypes
        '
        Me.tbStereotypes.Location = New System.Drawing.Point(136, 100)
        Me.tbStereotypes.Name = "tbStereotypes"
        Me.tbStereotypes.Size = New System.Drawing.Size(582, 20)
        Me.tbStereotypes.TabIndex = 14
        '
        'lstbStereotypes
        '
        Me.lstbStereotypes.FormattingEnabled = True
        Me.lstbStereotypes.Location = New System.Drawing.Point(136, 125)
        Me.lstbStereotypes.Name = "lstbStereotypes"
        Me.lstbStereotypes.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstbStereotypes.Size = New System.Drawing.Size(322, 95)
        Me.lstbStereotypes.TabIndex = 7
        '
        'lbStereotypes
        '
        Me.lbStereotypes.AutoSize = True
        Me.lbStereotypes.Location = New System.Drawing.Point(6, 99)
        Me.lbStereotypes.Name = "lbStereotypes"
        Me.lbStereotypes.Size = New System.Drawing.Size(63, 13)
        Me.lbStereotypes.TabIndex = 6
        Me.lbStereotypes.Text = "Stereotypes"
        '
        'lbMDGElement
        '
        Me.lbMDGElement.AutoSize = True
        Me.lbMDGElement.Location = New System.Drawing.Point(6, 76)
        Me.lbMDGElement.Name = "lbMDGElement"
        Me.lbMDGElement.Size = New System.Drawing.Size(73, 13)
        Me.lbMDGElement.TabIndex = 11
        Me.lbMDGElement.Text = "MDG Element"
        '
        'tbMDGCoreElement
        '
        Me.tbMDGCoreElement.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMDGCoreElement.Location = New System.Drawing.Point(136, 73)
        Me.tbMDGCoreElement.Name = "tbMDGCoreElement"
        Me.tbMDGCoreElement.ReadOnly = True
        Me.tbMDGCoreElement.Size = New System.Drawing.Size(582, 20)
        Me.tbMDGCoreElement.TabIndex = 12
        '
        'cbStereotypes
        '
        Me.cbStereotypes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbStereotypes.Enabled = False
        Me.cbStereotypes.FormattingEnabled = True
        Me.cbStereotypes.Location = New System.Drawing.Point(628, 144)
        Me.cbStereotypes.Name = "cbStereotypes"
        Me.cbStereotypes.Size = New System.Drawing.Size(90, 21)
        Me.cbStereotypes.TabIndex = 9
        Me.cbStereotypes.Visible = False
        '
        'cbElementTypes
        '
        Me.cbElementTypes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbElementTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbElementTypes.FormattingEnabled = True
        Me.cbElementTypes.Location = New System.Drawing.Point(136, 46)
        Me.cbElementTypes.Name = "cbElementTypes"
        Me.cbElementTypes.Size = New System.Drawing.Size(582, 21)
        Me.cbElementTypes.TabIndex = 8
        '
        'btCreateNewTaggedValue
        '
        Me.btCreateNewTaggedValue.Location = New System.Drawing.Point(204, 524)
        Me.btCreateNewTaggedValue.Name = "btCreateNewTaggedValue"
        Me.btCreateNewTaggedValue.Size = New System.Drawing.Size(173, 23)
        Me.btCreateNewTaggedValue.TabIndex = 24
        Me.btCreateNewTaggedValue.Text = "Create a new tagged value"
        Me.ToolTip1.SetToolTip(Me.btCreateNewTaggedValue, "Add a new tagged value item to model to use as a data source")
        Me.btCreateNewTaggedValue.UseVisualStyleBackColor = True
        Me.btCreateNewTaggedValue.Visible = False
        '
        'gbColumnDefinitions
        '
        Me.gbColumnDefinitions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbColumnDefinitions.Controls.Add(Me.dgElements)
        Me.gbColumnDefinitions.Location = New System.Drawing.Point(4, 295)
        Me.gbColumnDefinitions.Name = "gbColumnDefinitions"
        Me.gbColumnDefinitions.Size = New System.Drawing.Size(965, 222)
        Me.gbColumnDefinitions.TabIndex = 16
        Me.gbColumnDefinitions.TabStop = False
        Me.gbColumnDefinitions.Text = "Table definitions"
        '
        'dgElements
        '
        Me.dgElements.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgElements.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgElements.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colName, Me.colSource, Me.colType, Me.ComboBoxValues, Me.ComboBoxDefaultValues, Me.IsReadOnlyColumn, Me.DGSortColumn})
        Me.dgElements.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgElements.Location = New System.Drawing.Point(3, 16)
        Me.dgElements.MultiSelect = False
        Me.dgElements.Name = "dgElements"
        Me.dgElements.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgElements.Size = New System.Drawing.Size(959, 203)
        Me.dgElements.TabIndex = 1
        '
        'colName
        '
        Me.colName.HeaderText = "Column Name"
        Me.colName.Name = "colName"
        Me.colName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colName.ToolTipText = "Name that will be used as column header"
        '
        'colSource
        '
        Me.colSource.HeaderText = "Field or Tagged Value to display"
        Me.colSource.Name = "colSource"
        Me.colSource.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colSource.ToolTipText = "Element field or tagged value"
        '
        'colType
        '
        Me.colType.HeaderText = "Display type"
        Me.colType.Name = "colType"
        Me.colType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colType.ToolTipText = "Cell display type - Text, ComboBox or CheckBox"
        '
        'ComboBoxValues
        '
        Me.ComboBoxValues.HeaderText = "if ComboBox selection Values"
        Me.ComboBoxValues.Name = "ComboBoxValues"
        Me.ComboBoxValues.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'ComboBoxDefaultValues
        '
        Me.ComboBoxDefaultValues.HeaderText = "if Combo Box default value"
        Me.ComboBoxDefaultValues.Name = "ComboBoxDefaultValues"
        '
        'IsReadOnlyColumn
        '
        Me.IsReadOnlyColumn.HeaderText = "Read only column"
        Me.IsReadOnlyColumn.Name = "IsReadOnlyColumn"
        Me.IsReadOnlyColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.IsReadOnlyColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DGSortColumn
        '
        Me.DGSortColumn.HeaderText = "Sort on this column"
        Me.DGSortColumn.Name = "DGSortColumn"
        '
        'btCancelForm
        '
        Me.btCancelForm.Location = New System.Drawing.Point(757, 651)
        Me.btCancelForm.Name = "btCancelForm"
        Me.btCancelForm.Size = New System.Drawing.Size(75, 23)
        Me.btCancelForm.TabIndex = 17
        Me.btCancelForm.Text = "Cancel"
        Me.btCancelForm.UseVisualStyleBackColor = True
        '
        'btSaveDefinition
        '
        Me.btSaveDefinition.Location = New System.Drawing.Point(840, 651)
        Me.btSaveDefinition.Name = "btSaveDefinition"
        Me.btSaveDefinition.Size = New System.Drawing.Size(123, 23)
        Me.btSaveDefinition.TabIndex = 18
        Me.btSaveDefinition.Text = "Save definition"
        Me.btSaveDefinition.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Data grid name"
        '
        'tbDGName
        '
        Me.tbDGName.Location = New System.Drawing.Point(141, 9)
        Me.tbDGName.Name = "tbDGName"
        Me.tbDGName.Size = New System.Drawing.Size(236, 20)
        Me.tbDGName.TabIndex = 20
        '
        'llhelp_datagrid
        '
        Me.llhelp_datagrid.AutoSize = True
        Me.llhelp_datagrid.Location = New System.Drawing.Point(2, 656)
        Me.llhelp_datagrid.Name = "llhelp_datagrid"
        Me.llhelp_datagrid.Size = New System.Drawing.Size(105, 13)
        Me.llhelp_datagrid.TabIndex = 21
        Me.llhelp_datagrid.TabStop = True
        Me.llhelp_datagrid.Text = "more on Data grids..."
        '
        'lv1
        '
        Me.lv1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lv1.FullRowSelect = True
        Me.lv1.Location = New System.Drawing.Point(5, 552)
        Me.lv1.MultiSelect = False
        Me.lv1.Name = "lv1"
        Me.lv1.Size = New System.Drawing.Size(958, 93)
        Me.lv1.TabIndex = 22
        Me.lv1.UseCompatibleStateImageBehavior = False
        '
        'btUpdateListView
        '
        Me.btUpdateListView.Location = New System.Drawing.Point(4, 523)
        Me.btUpdateListView.Name = "btUpdateListView"
        Me.btUpdateListView.Size = New System.Drawing.Size(184, 23)
        Me.btUpdateListView.TabIndex = 23
        Me.btUpdateListView.Text = "Update list view columns"
        Me.btUpdateListView.UseVisualStyleBackColor = True
        '
        'frmDGInformation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 682)
        Me.Controls.Add(Me.btCreateNewTaggedValue)
        Me.Controls.Add(Me.btUpdateListView)
        Me.Controls.Add(Me.lv1)
        Me.Controls.Add(Me.llhelp_datagrid)
        Me.Controls.Add(Me.tbDGName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btSaveDefinition)
        Me.Controls.Add(Me.btCancelForm)
        Me.Controls.Add(Me.gbColumnDefinitions)
        Me.Controls.Add(Me.gbElementTypes)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(700, 500)
        Me.Name = "frmDGInformation"
        Me.Text = "Add Data grid "
        Me.gbElementTypes.ResumeLayout(False)
        Me.gbElementTypes.PerformLayout()
        Me.gbColumnDefinitions.ResumeLayout(False)
        CType(Me.dgElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbElementTypes As System.Windows.Forms.Label
    Friend WithEvents cbMDGs As System.Windows.Forms.ComboBox
    Friend WithEvents lbMDGs As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lbStereotypes As System.Windows.Forms.Label
    Friend WithEvents lstbStereotypes As System.Windows.Forms.ListBox
    Friend WithEvents cbElementTypes As System.Windows.Forms.ComboBox
    Friend WithEvents cbStereotypes As System.Windows.Forms.ComboBox
    Friend WithEvents lbMDGElement As System.Windows.Forms.Label
    Friend WithEvents tbMDGCoreElement As System.Windows.Forms.TextBox
    Friend WithEvents btAddPair As System.Windows.Forms.Button
    Friend WithEvents gbElementTypes As System.Windows.Forms.GroupBox
    Friend WithEvents gbColumnDefinitions As System.Windows.Forms.GroupBox
    Friend WithEvents dgElements As System.Windows.Forms.DataGridView
    Friend WithEvents btCancelForm As System.Windows.Forms.Button
    Friend WithEvents btSaveDefinition As System.Windows.Forms.Button
    Friend WithEvents HeaderName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Source As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Taggedvalue As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Type As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ColTaggedvalue As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbDGName As System.Windows.Forms.TextBox
    Friend WithEvents llhelp_datagrid As System.Windows.Forms.LinkLabel
    Friend WithEvents lv1 As System.Windows.Forms.ListView
    Friend WithEvents btUpdateListView As System.Windows.Forms.Button
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSource As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ComboBoxValues As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ComboBoxDefaultValues As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IsReadOnlyColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DGSortColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents tbStereotypes As System.Windows.Forms.TextBox
    Friend WithEvents lbPairs As System.Windows.Forms.ListBox
    Friend WithEvents lbAvailableStereotypes As System.Windows.Forms.Label
    Friend WithEvents cbMainStereotype As System.Windows.Forms.ComboBox
    Friend WithEvents lbSearchTerm As System.Windows.Forms.Label
    Friend WithEvents tbSearchTerm As System.Windows.Forms.TextBox
    Friend WithEvents btCreateNewTaggedValue As System.Windows.Forms.Button
End Class
