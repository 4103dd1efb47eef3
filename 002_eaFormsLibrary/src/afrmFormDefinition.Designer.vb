<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class afrmFormDefinition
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(afrmFormDefinition))
        Me.lblName = New System.Windows.Forms.Label()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.btClose = New System.Windows.Forms.Button()
        Me.lbFormType = New System.Windows.Forms.Label()
        Me.lbFormGUID = New System.Windows.Forms.Label()
        Me.tbFormType = New System.Windows.Forms.TextBox()
        Me.tbFormGUID = New System.Windows.Forms.TextBox()
        Me.lblFormTooltip = New System.Windows.Forms.Label()
        Me.tbFormText = New System.Windows.Forms.TextBox()
        Me.lbFormWidth = New System.Windows.Forms.Label()
        Me.lbFormHeight = New System.Windows.Forms.Label()
        Me.tbFormWidth = New System.Windows.Forms.TextBox()
        Me.tbFormHeight = New System.Windows.Forms.TextBox()
        Me.tbNumberOfControls = New System.Windows.Forms.TextBox()
        Me.lbNumberOfControls = New System.Windows.Forms.Label()
        Me.gbForm = New System.Windows.Forms.GroupBox()
        Me.tbAncestor = New System.Windows.Forms.TextBox()
        Me.lbAncestor = New System.Windows.Forms.Label()
        Me.lbMDGElement = New System.Windows.Forms.Label()
        Me.tbMDGElement = New System.Windows.Forms.TextBox()
        Me.cbElementType = New System.Windows.Forms.ComboBox()
        Me.cbListOfMDGs = New System.Windows.Forms.ComboBox()
        Me.tbMDG = New System.Windows.Forms.TextBox()
        Me.lbMDG = New System.Windows.Forms.Label()
        Me.lstbStereotypes = New System.Windows.Forms.ListBox()
        Me.lbStereotypes = New System.Windows.Forms.Label()
        Me.tbStereotypes = New System.Windows.Forms.TextBox()
        Me.lbFormModified = New System.Windows.Forms.Label()
        Me.tbFormModified = New System.Windows.Forms.TextBox()
        Me.lbDiagramGUID = New System.Windows.Forms.Label()
        Me.tbDiagramGUID = New System.Windows.Forms.TextBox()
        Me.tbFormFont = New System.Windows.Forms.TextBox()
        Me.lbFormFont = New System.Windows.Forms.Label()
        Me.lbFormBackColor = New System.Windows.Forms.Label()
        Me.lbFormForeColor = New System.Windows.Forms.Label()
        Me.lvControls = New System.Windows.Forms.ListView()
        Me.btUpdate = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.btDeleteForm = New System.Windows.Forms.Button()
        Me.llEditFormDefinitions = New System.Windows.Forms.LinkLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.tbBackColor = New eaFormsLibrary.myEditTextbox()
        Me.tbForeColor = New eaFormsLibrary.myEditTextbox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btDeleteControls = New System.Windows.Forms.Button()
        Me.cbIsActive = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lbBackImage = New System.Windows.Forms.Label()
        Me.btlvUp = New System.Windows.Forms.Button()
        Me.btlvDown = New System.Windows.Forms.Button()
        Me.btPreLoadScript = New System.Windows.Forms.Button()
        Me.btCopyControls = New System.Windows.Forms.Button()
        Me.btSetFormBackImage = New System.Windows.Forms.Button()
        Me.chkDefaultScript = New System.Windows.Forms.CheckBox()
        Me.gbGUIDS = New System.Windows.Forms.GroupBox()
        Me.tbBackImageFile = New System.Windows.Forms.TextBox()
        Me.cbUseMetaTypes = New System.Windows.Forms.CheckBox()
        Me.btClearFormBackImage = New System.Windows.Forms.Button()
        Me.gbForm.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.gbGUIDS.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(12, 22)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(61, 13)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Form Name"
        '
        'tbName
        '
        Me.tbName.Location = New System.Drawing.Point(131, 19)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(271, 20)
        Me.tbName.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.tbName, "Name of form")
        '
        'btClose
        '
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btClose.Location = New System.Drawing.Point(810, 407)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(75, 23)
        Me.btClose.TabIndex = 2
        Me.btClose.Text = "Close"
        Me.ToolTip1.SetToolTip(Me.btClose, "close the form without saving form")
        Me.btClose.UseVisualStyleBackColor = True
        '
        'lbFormType
        '
        Me.lbFormType.AutoSize = True
        Me.lbFormType.Location = New System.Drawing.Point(12, 71)
        Me.lbFormType.Name = "lbFormType"
        Me.lbFormType.Size = New System.Drawing.Size(104, 13)
        Me.lbFormType.TabIndex = 3
        Me.lbFormType.Text = "Form - Element Type"
        '
        'lbFormGUID
        '
        Me.lbFormGUID.AutoSize = True
        Me.lbFormGUID.Location = New System.Drawing.Point(24, 16)
        Me.lbFormGUID.Name = "lbFormGUID"
        Me.lbFormGUID.Size = New System.Drawing.Size(60, 13)
        Me.lbFormGUID.TabIndex = 4
        Me.lbFormGUID.Text = "Form GUID"
        '
        'tbFormType
        '
        Me.tbFormType.Location = New System.Drawing.Point(7, 192)
        Me.tbFormType.Name = "tbFormType"
        Me.tbFormType.ReadOnly = True
        Me.tbFormType.Size = New System.Drawing.Size(107, 20)
        Me.tbFormType.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.tbFormType, "Element Type associated with form")
        Me.tbFormType.Visible = False
        '
        'tbFormGUID
        '
        Me.tbFormGUID.Location = New System.Drawing.Point(115, 16)
        Me.tbFormGUID.Name = "tbFormGUID"
        Me.tbFormGUID.ReadOnly = True
        Me.tbFormGUID.Size = New System.Drawing.Size(286, 20)
        Me.tbFormGUID.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.tbFormGUID, "GUID of eaForm Element")
        '
        'lblFormTooltip
        '
        Me.lblFormTooltip.AutoSize = True
        Me.lblFormTooltip.Location = New System.Drawing.Point(11, 257)
        Me.lblFormTooltip.Name = "lblFormTooltip"
        Me.lblFormTooltip.Size = New System.Drawing.Size(65, 13)
        Me.lblFormTooltip.TabIndex = 7
        Me.lblFormTooltip.Text = "Form Tooltip"
        '
        'tbFormText
        '
        Me.tbFormText.Location = New System.Drawing.Point(131, 257)
        Me.tbFormText.Multiline = True
        Me.tbFormText.Name = "tbFormText"
        Me.tbFormText.Size = New System.Drawing.Size(271, 39)
        Me.tbFormText.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.tbFormText, "Tooltip to be set for run time form")
        '
        'lbFormWidth
        '
        Me.lbFormWidth.AutoSize = True
        Me.lbFormWidth.Location = New System.Drawing.Point(12, 19)
        Me.lbFormWidth.Name = "lbFormWidth"
        Me.lbFormWidth.Size = New System.Drawing.Size(61, 13)
        Me.lbFormWidth.TabIndex = 9
        Me.lbFormWidth.Text = "Form Width"
        '
        'lbFormHeight
        '
        Me.lbFormHeight.AutoSize = True
        Me.lbFormHeight.Location = New System.Drawing.Point(177, 19)
        Me.lbFormHeight.Name = "lbFormHeight"
        Me.lbFormHeight.Size = New System.Drawing.Size(64, 13)
        Me.lbFormHeight.TabIndex = 10
        Me.lbFormHeight.Text = "Form Height"
        '
        'tbFormWidth
        '
        Me.tbFormWidth.Location = New System.Drawing.Point(79, 16)
        Me.tbFormWidth.Name = "tbFormWidth"
        Me.tbFormWidth.Size = New System.Drawing.Size(77, 20)
        Me.tbFormWidth.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.tbFormWidth, "width of form")
        '
        'tbFormHeight
        '
        Me.tbFormHeight.Location = New System.Drawing.Point(261, 16)
        Me.tbFormHeight.Name = "tbFormHeight"
        Me.tbFormHeight.Size = New System.Drawing.Size(77, 20)
        Me.tbFormHeight.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.tbFormHeight, "height of form")
        '
        'tbNumberOfControls
        '
        Me.tbNumberOfControls.Location = New System.Drawing.Point(108, 13)
        Me.tbNumberOfControls.Name = "tbNumberOfControls"
        Me.tbNumberOfControls.ReadOnly = True
        Me.tbNumberOfControls.Size = New System.Drawing.Size(52, 20)
        Me.tbNumberOfControls.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.tbNumberOfControls, "Number of controls defined for this form")
        '
        'lbNumberOfControls
        '
        Me.lbNumberOfControls.AutoSize = True
        Me.lbNumberOfControls.Location = New System.Drawing.Point(6, 16)
        Me.lbNumberOfControls.Name = "lbNumberOfControls"
        Me.lbNumberOfControls.Size = New System.Drawing.Size(96, 13)
        Me.lbNumberOfControls.TabIndex = 14
        Me.lbNumberOfControls.Text = "Number of controls"
        '
        'gbForm
        '
        Me.gbForm.Controls.Add(Me.tbAncestor)
        Me.gbForm.Controls.Add(Me.lbAncestor)
        Me.gbForm.Controls.Add(Me.lbMDGElement)
        Me.gbForm.Controls.Add(Me.tbMDGElement)
        Me.gbForm.Controls.Add(Me.cbElementType)
        Me.gbForm.Controls.Add(Me.cbListOfMDGs)
        Me.gbForm.Controls.Add(Me.tbMDG)
        Me.gbForm.Controls.Add(Me.lbMDG)
        Me.gbForm.Controls.Add(Me.lstbStereotypes)
        Me.gbForm.Controls.Add(Me.lbStereotypes)
        Me.gbForm.Controls.Add(Me.tbStereotypes)
        Me.gbForm.Controls.Add(Me.lbFormModified)
        Me.gbForm.Controls.Add(Me.tbFormModified)
        Me.gbForm.Controls.Add(Me.tbName)
        Me.gbForm.Controls.Add(Me.lblName)
        Me.gbForm.Controls.Add(Me.lblFormTooltip)
        Me.gbForm.Controls.Add(Me.lbFormType)
        Me.gbForm.Controls.Add(Me.tbFormType)
        Me.gbForm.Controls.Add(Me.tbFormText)
        Me.gbForm.Location = New System.Drawing.Point(12, 12)
        Me.gbForm.Name = "gbForm"
        Me.gbForm.Size = New System.Drawing.Size(414, 304)
        Me.gbForm.TabIndex = 15
        Me.gbForm.TabStop = False
        Me.gbForm.Text = "Form attributes"
        Me.ToolTip1.SetToolTip(Me.gbForm, "Form attributes")
        '
        'tbAncestor
        '
        Me.tbAncestor.Location = New System.Drawing.Point(131, 236)
        Me.tbAncestor.Margin = New System.Windows.Forms.Padding(2)
        Me.tbAncestor.Name = "tbAncestor"
        Me.tbAncestor.Size = New System.Drawing.Size(271, 20)
        Me.tbAncestor.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.tbAncestor, "Ancestor stereotype - used when element context required")
        Me.tbAncestor.Visible = False
        '
        'lbAncestor
        '
        Me.lbAncestor.AutoSize = True
        Me.lbAncestor.Location = New System.Drawing.Point(11, 240)
        Me.lbAncestor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbAncestor.Name = "lbAncestor"
        Me.lbAncestor.Size = New System.Drawing.Size(101, 13)
        Me.lbAncestor.TabIndex = 36
        Me.lbAncestor.Text = "Ancestor stereotype"
        Me.lbAncestor.Visible = False
        '
        'lbMDGElement
        '
        Me.lbMDGElement.AutoSize = True
        Me.lbMDGElement.Location = New System.Drawing.Point(12, 97)
        Me.lbMDGElement.Name = "lbMDGElement"
        Me.lbMDGElement.Size = New System.Drawing.Size(78, 13)
        Me.lbMDGElement.TabIndex = 35
        Me.lbMDGElement.Text = "lbMDGElement"
        '
        'tbMDGElement
        '
        Me.tbMDGElement.Location = New System.Drawing.Point(131, 105)
        Me.tbMDGElement.Name = "tbMDGElement"
        Me.tbMDGElement.Size = New System.Drawing.Size(271, 20)
        Me.tbMDGElement.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.tbMDGElement, "For MDG select the required element")
        '
        'cbElementType
        '
        Me.cbElementType.FormattingEnabled = True
        Me.cbElementType.Location = New System.Drawing.Point(131, 76)
        Me.cbElementType.Name = "cbElementType"
        Me.cbElementType.Size = New System.Drawing.Size(271, 21)
        Me.cbElementType.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.cbElementType, "Element Type")
        '
        'cbListOfMDGs
        '
        Me.cbListOfMDGs.FormattingEnabled = True
        Me.cbListOfMDGs.Location = New System.Drawing.Point(131, 46)
        Me.cbListOfMDGs.Name = "cbListOfMDGs"
        Me.cbListOfMDGs.Size = New System.Drawing.Size(271, 21)
        Me.cbListOfMDGs.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.cbListOfMDGs, "Select EA Core elements or desired MDG")
        '
        'tbMDG
        '
        Me.tbMDG.Location = New System.Drawing.Point(7, 166)
        Me.tbMDG.Name = "tbMDG"
        Me.tbMDG.ReadOnly = True
        Me.tbMDG.Size = New System.Drawing.Size(107, 20)
        Me.tbMDG.TabIndex = 31
        Me.ToolTip1.SetToolTip(Me.tbMDG, "MDG")
        Me.tbMDG.Visible = False
        '
        'lbMDG
        '
        Me.lbMDG.AutoSize = True
        Me.lbMDG.Location = New System.Drawing.Point(12, 45)
        Me.lbMDG.Name = "lbMDG"
        Me.lbMDG.Size = New System.Drawing.Size(32, 13)
        Me.lbMDG.TabIndex = 30
        Me.lbMDG.Text = "MDG"
        '
        'lstbStereotypes
        '
        Me.lstbStereotypes.FormattingEnabled = True
        Me.lstbStereotypes.Location = New System.Drawing.Point(131, 153)
        Me.lstbStereotypes.Name = "lstbStereotypes"
        Me.lstbStereotypes.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstbStereotypes.Size = New System.Drawing.Size(271, 82)
        Me.lstbStereotypes.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.lstbStereotypes, "Available stereotypes")
        '
        'lbStereotypes
        '
        Me.lbStereotypes.AutoSize = True
        Me.lbStereotypes.Location = New System.Drawing.Point(12, 125)
        Me.lbStereotypes.Name = "lbStereotypes"
        Me.lbStereotypes.Size = New System.Drawing.Size(63, 13)
        Me.lbStereotypes.TabIndex = 28
        Me.lbStereotypes.Text = "Stereotypes"
        '
        'tbStereotypes
        '
        Me.tbStereotypes.Location = New System.Drawing.Point(131, 132)
        Me.tbStereotypes.Name = "tbStereotypes"
        Me.tbStereotypes.ReadOnly = True
        Me.tbStereotypes.Size = New System.Drawing.Size(271, 20)
        Me.tbStereotypes.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.tbStereotypes, "Stereotypes associated with this form")
        '
        'lbFormModified
        '
        Me.lbFormModified.AutoSize = True
        Me.lbFormModified.Location = New System.Drawing.Point(6, 288)
        Me.lbFormModified.Name = "lbFormModified"
        Me.lbFormModified.Size = New System.Drawing.Size(69, 13)
        Me.lbFormModified.TabIndex = 22
        Me.lbFormModified.Text = "Last modified"
        Me.lbFormModified.Visible = False
        '
        'tbFormModified
        '
        Me.tbFormModified.Location = New System.Drawing.Point(9, 218)
        Me.tbFormModified.Name = "tbFormModified"
        Me.tbFormModified.ReadOnly = True
        Me.tbFormModified.Size = New System.Drawing.Size(67, 20)
        Me.tbFormModified.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.tbFormModified, "Time form last modified")
        Me.tbFormModified.Visible = False
        '
        'lbDiagramGUID
        '
        Me.lbDiagramGUID.AutoSize = True
        Me.lbDiagramGUID.Location = New System.Drawing.Point(8, 46)
        Me.lbDiagramGUID.Name = "lbDiagramGUID"
        Me.lbDiagramGUID.Size = New System.Drawing.Size(76, 13)
        Me.lbDiagramGUID.TabIndex = 31
        Me.lbDiagramGUID.Text = "Diagram GUID"
        '
        'tbDiagramGUID
        '
        Me.tbDiagramGUID.Location = New System.Drawing.Point(115, 42)
        Me.tbDiagramGUID.Name = "tbDiagramGUID"
        Me.tbDiagramGUID.ReadOnly = True
        Me.tbDiagramGUID.Size = New System.Drawing.Size(286, 20)
        Me.tbDiagramGUID.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.tbDiagramGUID, "GUID of eaForm design diagram")
        '
        'tbFormFont
        '
        Me.tbFormFont.Location = New System.Drawing.Point(131, 71)
        Me.tbFormFont.Name = "tbFormFont"
        Me.tbFormFont.Size = New System.Drawing.Size(271, 20)
        Me.tbFormFont.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.tbFormFont, "Font for form text - double click to change")
        '
        'lbFormFont
        '
        Me.lbFormFont.AutoSize = True
        Me.lbFormFont.Location = New System.Drawing.Point(12, 71)
        Me.lbFormFont.Name = "lbFormFont"
        Me.lbFormFont.Size = New System.Drawing.Size(54, 13)
        Me.lbFormFont.TabIndex = 17
        Me.lbFormFont.Text = "Form Font"
        '
        'lbFormBackColor
        '
        Me.lbFormBackColor.AutoSize = True
        Me.lbFormBackColor.Location = New System.Drawing.Point(12, 19)
        Me.lbFormBackColor.Name = "lbFormBackColor"
        Me.lbFormBackColor.Size = New System.Drawing.Size(91, 13)
        Me.lbFormBackColor.TabIndex = 16
        Me.lbFormBackColor.Text = "Form Back Colour"
        '
        'lbFormForeColor
        '
        Me.lbFormForeColor.AutoSize = True
        Me.lbFormForeColor.Location = New System.Drawing.Point(12, 45)
        Me.lbFormForeColor.Name = "lbFormForeColor"
        Me.lbFormForeColor.Size = New System.Drawing.Size(87, 13)
        Me.lbFormForeColor.TabIndex = 15
        Me.lbFormForeColor.Text = "Form Text Colour"
        '
        'lvControls
        '
        Me.lvControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvControls.FullRowSelect = True
        Me.lvControls.Location = New System.Drawing.Point(9, 39)
        Me.lvControls.Name = "lvControls"
        Me.lvControls.Size = New System.Drawing.Size(374, 322)
        Me.lvControls.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.lvControls, "List of controls defined for this form - double clicked selected line to edit")
        Me.lvControls.UseCompatibleStateImageBehavior = False
        '
        'btUpdate
        '
        Me.btUpdate.Location = New System.Drawing.Point(715, 407)
        Me.btUpdate.Name = "btUpdate"
        Me.btUpdate.Size = New System.Drawing.Size(75, 23)
        Me.btUpdate.TabIndex = 17
        Me.btUpdate.Text = "Save"
        Me.ToolTip1.SetToolTip(Me.btUpdate, "save the form definition")
        Me.btUpdate.UseVisualStyleBackColor = True
        '
        'btDeleteForm
        '
        Me.btDeleteForm.Location = New System.Drawing.Point(620, 407)
        Me.btDeleteForm.Name = "btDeleteForm"
        Me.btDeleteForm.Size = New System.Drawing.Size(75, 23)
        Me.btDeleteForm.TabIndex = 18
        Me.btDeleteForm.Text = "Delete Form"
        Me.ToolTip1.SetToolTip(Me.btDeleteForm, "delete the whole form")
        Me.btDeleteForm.UseVisualStyleBackColor = True
        Me.btDeleteForm.Visible = False
        '
        'llEditFormDefinitions
        '
        Me.llEditFormDefinitions.AutoSize = True
        Me.llEditFormDefinitions.Location = New System.Drawing.Point(438, 461)
        Me.llEditFormDefinitions.Name = "llEditFormDefinitions"
        Me.llEditFormDefinitions.Size = New System.Drawing.Size(211, 13)
        Me.llEditFormDefinitions.TabIndex = 19
        Me.llEditFormDefinitions.TabStop = True
        Me.llEditFormDefinitions.Text = "more information on editing Form Definitions"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbFormWidth)
        Me.GroupBox1.Controls.Add(Me.tbFormWidth)
        Me.GroupBox1.Controls.Add(Me.lbFormHeight)
        Me.GroupBox1.Controls.Add(Me.tbFormHeight)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 322)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(414, 46)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Geometry"
        Me.ToolTip1.SetToolTip(Me.GroupBox1, "Geometry attributes")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.tbBackColor)
        Me.GroupBox2.Controls.Add(Me.lbFormBackColor)
        Me.GroupBox2.Controls.Add(Me.lbFormForeColor)
        Me.GroupBox2.Controls.Add(Me.tbForeColor)
        Me.GroupBox2.Controls.Add(Me.lbFormFont)
        Me.GroupBox2.Controls.Add(Me.tbFormFont)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 374)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(414, 100)
        Me.GroupBox2.TabIndex = 33
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Appearance"
        Me.ToolTip1.SetToolTip(Me.GroupBox2, "Apperance attributes")
        '
        'tbBackColor
        '
        Me.tbBackColor.Location = New System.Drawing.Point(131, 19)
        Me.tbBackColor.Name = "tbBackColor"
        Me.tbBackColor.Size = New System.Drawing.Size(271, 20)
        Me.tbBackColor.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.tbBackColor, "background colour for form - double click to change")
        '
        'tbForeColor
        '
        Me.tbForeColor.Location = New System.Drawing.Point(131, 45)
        Me.tbForeColor.Name = "tbForeColor"
        Me.tbForeColor.Size = New System.Drawing.Size(271, 20)
        Me.tbForeColor.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.tbForeColor, "font colour for form text - double click to change")
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.lbNumberOfControls)
        Me.GroupBox3.Controls.Add(Me.tbNumberOfControls)
        Me.GroupBox3.Controls.Add(Me.lvControls)
        Me.GroupBox3.Location = New System.Drawing.Point(432, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(390, 381)
        Me.GroupBox3.TabIndex = 34
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Controls"
        '
        'btDeleteControls
        '
        Me.btDeleteControls.Location = New System.Drawing.Point(441, 407)
        Me.btDeleteControls.Name = "btDeleteControls"
        Me.btDeleteControls.Size = New System.Drawing.Size(159, 23)
        Me.btDeleteControls.TabIndex = 35
        Me.btDeleteControls.Text = "Delete selected controls"
        Me.ToolTip1.SetToolTip(Me.btDeleteControls, "delete the selected controls")
        Me.btDeleteControls.UseVisualStyleBackColor = True
        '
        'cbIsActive
        '
        Me.cbIsActive.AutoSize = True
        Me.cbIsActive.Location = New System.Drawing.Point(689, 460)
        Me.cbIsActive.Name = "cbIsActive"
        Me.cbIsActive.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbIsActive.Size = New System.Drawing.Size(66, 17)
        Me.cbIsActive.TabIndex = 36
        Me.cbIsActive.Text = "is Active"
        Me.ToolTip1.SetToolTip(Me.cbIsActive, "set if form is active - must be active to export for Run Time use")
        Me.cbIsActive.UseVisualStyleBackColor = True
        '
        'lbBackImage
        '
        Me.lbBackImage.AutoSize = True
        Me.lbBackImage.Location = New System.Drawing.Point(24, 532)
        Me.lbBackImage.Name = "lbBackImage"
        Me.lbBackImage.Size = New System.Drawing.Size(95, 13)
        Me.lbBackImage.TabIndex = 41
        Me.lbBackImage.Text = "Select back image"
        Me.ToolTip1.SetToolTip(Me.lbBackImage, "If empty string backcolor used else image")
        Me.lbBackImage.Visible = False
        '
        'btlvUp
        '
        Me.btlvUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btlvUp.Location = New System.Drawing.Point(828, 134)
        Me.btlvUp.Name = "btlvUp"
        Me.btlvUp.Size = New System.Drawing.Size(52, 52)
        Me.btlvUp.TabIndex = 37
        Me.btlvUp.Text = "Up"
        Me.ToolTip1.SetToolTip(Me.btlvUp, "Move control up - thoses higher up are drawn first")
        Me.btlvUp.UseVisualStyleBackColor = True
        '
        'btlvDown
        '
        Me.btlvDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btlvDown.Location = New System.Drawing.Point(828, 236)
        Me.btlvDown.Name = "btlvDown"
        Me.btlvDown.Size = New System.Drawing.Size(52, 52)
        Me.btlvDown.TabIndex = 38
        Me.btlvDown.Text = "Down"
        Me.ToolTip1.SetToolTip(Me.btlvDown, "Move control down - drawn later to support overlaying of controls")
        Me.btlvDown.UseVisualStyleBackColor = True
        '
        'btPreLoadScript
        '
        Me.btPreLoadScript.Location = New System.Drawing.Point(21, 500)
        Me.btPreLoadScript.Name = "btPreLoadScript"
        Me.btPreLoadScript.Size = New System.Drawing.Size(90, 22)
        Me.btPreLoadScript.TabIndex = 39
        Me.btPreLoadScript.Text = "Preload script"
        Me.ToolTip1.SetToolTip(Me.btPreLoadScript, "Edit form preload script")
        Me.btPreLoadScript.UseVisualStyleBackColor = True
        '
        'btCopyControls
        '
        Me.btCopyControls.Location = New System.Drawing.Point(441, 437)
        Me.btCopyControls.Name = "btCopyControls"
        Me.btCopyControls.Size = New System.Drawing.Size(159, 23)
        Me.btCopyControls.TabIndex = 40
        Me.btCopyControls.Text = "Copy selected controls"
        Me.ToolTip1.SetToolTip(Me.btCopyControls, "Copy selected controls on to form")
        Me.btCopyControls.UseVisualStyleBackColor = True
        '
        'btSetFormBackImage
        '
        Me.btSetFormBackImage.Location = New System.Drawing.Point(117, 500)
        Me.btSetFormBackImage.Name = "btSetFormBackImage"
        Me.btSetFormBackImage.Size = New System.Drawing.Size(123, 23)
        Me.btSetFormBackImage.TabIndex = 43
        Me.btSetFormBackImage.Text = "Select back image"
        Me.ToolTip1.SetToolTip(Me.btSetFormBackImage, "Used to select a form backimage")
        Me.btSetFormBackImage.UseVisualStyleBackColor = True
        '
        'chkDefaultScript
        '
        Me.chkDefaultScript.AutoSize = True
        Me.chkDefaultScript.Location = New System.Drawing.Point(761, 457)
        Me.chkDefaultScript.Name = "chkDefaultScript"
        Me.chkDefaultScript.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkDefaultScript.Size = New System.Drawing.Size(124, 17)
        Me.chkDefaultScript.TabIndex = 44
        Me.chkDefaultScript.Text = "Include default script"
        Me.ToolTip1.SetToolTip(Me.chkDefaultScript, "Include default script for this form")
        Me.chkDefaultScript.UseVisualStyleBackColor = True
        '
        'gbGUIDS
        '
        Me.gbGUIDS.Controls.Add(Me.lbFormGUID)
        Me.gbGUIDS.Controls.Add(Me.lbDiagramGUID)
        Me.gbGUIDS.Controls.Add(Me.tbDiagramGUID)
        Me.gbGUIDS.Controls.Add(Me.tbFormGUID)
        Me.gbGUIDS.Location = New System.Drawing.Point(441, 477)
        Me.gbGUIDS.Name = "gbGUIDS"
        Me.gbGUIDS.Size = New System.Drawing.Size(417, 79)
        Me.gbGUIDS.TabIndex = 32
        Me.gbGUIDS.TabStop = False
        Me.gbGUIDS.Text = "GUIDs"
        Me.ToolTip1.SetToolTip(Me.gbGUIDS, "GUID attributes")
        Me.gbGUIDS.Visible = False
        '
        'tbBackImageFile
        '
        Me.tbBackImageFile.Location = New System.Drawing.Point(143, 529)
        Me.tbBackImageFile.Name = "tbBackImageFile"
        Me.tbBackImageFile.Size = New System.Drawing.Size(271, 20)
        Me.tbBackImageFile.TabIndex = 42
        Me.tbBackImageFile.Visible = False
        '
        'cbUseMetaTypes
        '
        Me.cbUseMetaTypes.AutoSize = True
        Me.cbUseMetaTypes.Location = New System.Drawing.Point(24, 477)
        Me.cbUseMetaTypes.Name = "cbUseMetaTypes"
        Me.cbUseMetaTypes.Size = New System.Drawing.Size(173, 17)
        Me.cbUseMetaTypes.TabIndex = 38
        Me.cbUseMetaTypes.Text = "Use metaTypes as Stereotypes"
        Me.cbUseMetaTypes.UseVisualStyleBackColor = True
        '
        'btClearFormBackImage
        '
        Me.btClearFormBackImage.Location = New System.Drawing.Point(247, 500)
        Me.btClearFormBackImage.Name = "btClearFormBackImage"
        Me.btClearFormBackImage.Size = New System.Drawing.Size(136, 23)
        Me.btClearFormBackImage.TabIndex = 45
        Me.btClearFormBackImage.Text = "Clear back image"
        Me.btClearFormBackImage.UseVisualStyleBackColor = True
        '
        'afrmFormDefinition
        '
        Me.AcceptButton = Me.btUpdate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.CancelButton = Me.btClose
        Me.ClientSize = New System.Drawing.Size(950, 560)
        Me.Controls.Add(Me.btClearFormBackImage)
        Me.Controls.Add(Me.cbUseMetaTypes)
        Me.Controls.Add(Me.chkDefaultScript)
        Me.Controls.Add(Me.btSetFormBackImage)
        Me.Controls.Add(Me.tbBackImageFile)
        Me.Controls.Add(Me.lbBackImage)
        Me.Controls.Add(Me.btCopyControls)
        Me.Controls.Add(Me.btPreLoadScript)
        Me.Controls.Add(Me.btlvDown)
        Me.Controls.Add(Me.btlvUp)
        Me.Controls.Add(Me.gbGUIDS)
        Me.Controls.Add(Me.cbIsActive)
        Me.Controls.Add(Me.btDeleteControls)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.llEditFormDefinitions)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btDeleteForm)
        Me.Controls.Add(Me.btUpdate)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.gbForm)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(2000, 599)
        Me.MinimumSize = New System.Drawing.Size(950, 599)
        Me.Name = "afrmFormDefinition"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form Definition"
        Me.gbForm.ResumeLayout(False)
        Me.gbForm.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.gbGUIDS.ResumeLayout(False)
        Me.gbGUIDS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents lbFormType As System.Windows.Forms.Label
    Friend WithEvents lbFormGUID As System.Windows.Forms.Label
    Friend WithEvents tbFormType As System.Windows.Forms.TextBox
    Friend WithEvents tbFormGUID As System.Windows.Forms.TextBox
    Friend WithEvents lblFormTooltip As System.Windows.Forms.Label
    Friend WithEvents tbFormText As System.Windows.Forms.TextBox
    Friend WithEvents lbFormWidth As System.Windows.Forms.Label
    Friend WithEvents lbFormHeight As System.Windows.Forms.Label
    Friend WithEvents tbFormWidth As System.Windows.Forms.TextBox
    Friend WithEvents tbFormHeight As System.Windows.Forms.TextBox
    Friend WithEvents tbNumberOfControls As System.Windows.Forms.TextBox
    Friend WithEvents lbNumberOfControls As System.Windows.Forms.Label
    Friend WithEvents gbForm As System.Windows.Forms.GroupBox
    Friend WithEvents lvControls As System.Windows.Forms.ListView
    Friend WithEvents btUpdate As System.Windows.Forms.Button
    Friend WithEvents tbFormFont As System.Windows.Forms.TextBox
    Friend WithEvents lbFormFont As System.Windows.Forms.Label
    Friend WithEvents lbFormBackColor As System.Windows.Forms.Label
    Friend WithEvents lbFormForeColor As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents lbFormModified As System.Windows.Forms.Label
    Friend WithEvents tbFormModified As System.Windows.Forms.TextBox
    Friend WithEvents tbForeColor As eaFormsLibrary.myEditTextbox
    Friend WithEvents tbBackColor As eaFormsLibrary.myEditTextbox
    Friend WithEvents lbStereotypes As System.Windows.Forms.Label
    Friend WithEvents tbStereotypes As System.Windows.Forms.TextBox
    Friend WithEvents btDeleteForm As System.Windows.Forms.Button
    Friend WithEvents llEditFormDefinitions As System.Windows.Forms.LinkLabel
    Friend WithEvents lstbStereotypes As System.Windows.Forms.ListBox
    Friend WithEvents lbDiagramGUID As System.Windows.Forms.Label
    Friend WithEvents tbDiagramGUID As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btDeleteControls As System.Windows.Forms.Button
    Friend WithEvents cbIsActive As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tbMDG As System.Windows.Forms.TextBox
    Friend WithEvents lbMDG As System.Windows.Forms.Label
    Friend WithEvents gbGUIDS As System.Windows.Forms.GroupBox
    Friend WithEvents cbListOfMDGs As System.Windows.Forms.ComboBox
    Friend WithEvents cbElementType As System.Windows.Forms.ComboBox
    Friend WithEvents tbMDGElement As System.Windows.Forms.TextBox
    Friend WithEvents lbMDGElement As System.Windows.Forms.Label
    Friend WithEvents btlvUp As System.Windows.Forms.Button
    Friend WithEvents btlvDown As System.Windows.Forms.Button
    Friend WithEvents btPreLoadScript As System.Windows.Forms.Button
    Friend WithEvents btCopyControls As System.Windows.Forms.Button
    Friend WithEvents lbBackImage As System.Windows.Forms.Label
    Friend WithEvents tbBackImageFile As System.Windows.Forms.TextBox
    Friend WithEvents btSetFormBackImage As System.Windows.Forms.Button
    Friend WithEvents chkDefaultScript As System.Windows.Forms.CheckBox
    Friend WithEvents tbAncestor As System.Windows.Forms.TextBox
    Friend WithEvents lbAncestor As System.Windows.Forms.Label
    Friend WithEvents cbUseMetaTypes As System.Windows.Forms.CheckBox
    Friend WithEvents btClearFormBackImage As System.Windows.Forms.Button
End Class
