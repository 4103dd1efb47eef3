Partial Class frmEditControlDefinition
	Inherits System.Windows.Forms.Form

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditControlDefinition))
		Me.btClose = New System.Windows.Forms.Button
		Me.lbControlName = New System.Windows.Forms.Label
		Me.lbControlType = New System.Windows.Forms.Label
		Me.tbControlName = New System.Windows.Forms.TextBox
		Me.tbControlType = New System.Windows.Forms.TextBox
		Me.lbTabOrder = New System.Windows.Forms.Label
		Me.lbBackColor = New System.Windows.Forms.Label
		Me.lbForeColor = New System.Windows.Forms.Label
		Me.lbAnchor = New System.Windows.Forms.Label
		Me.lbEnabled = New System.Windows.Forms.Label
		Me.tbAttributesAnchor = New System.Windows.Forms.TextBox
		Me.tbAttributesTabOrder = New System.Windows.Forms.TextBox
		Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
		Me.btUpdate = New System.Windows.Forms.Button
		Me.lbBorderStyle = New System.Windows.Forms.Label
		Me.lbFont = New System.Windows.Forms.Label
		Me.lbTextAlign = New System.Windows.Forms.Label
		Me.lbAllowDrop = New System.Windows.Forms.Label
		Me.lbReadOnly = New System.Windows.Forms.Label
		Me.tbFont = New System.Windows.Forms.TextBox
		Me.cbBorderStyle = New System.Windows.Forms.ComboBox
		Me.FontDialog1 = New System.Windows.Forms.FontDialog
		Me.cbTextAlign = New System.Windows.Forms.ComboBox
		Me.cbAllowDrop = New System.Windows.Forms.ComboBox
		Me.cbReadOnly = New System.Windows.Forms.ComboBox
		Me.cbEnabled = New System.Windows.Forms.ComboBox
		Me.tbControlGUID = New System.Windows.Forms.TextBox
		Me.lbControlGUID = New System.Windows.Forms.Label
		Me.llControlDefinitions = New System.Windows.Forms.LinkLabel
		Me.rtbToolTip = New System.Windows.Forms.RichTextBox
		Me.lbAutosize = New System.Windows.Forms.Label
		Me.cbAutosize = New System.Windows.Forms.ComboBox
		Me.chkbAttributesMandatory = New System.Windows.Forms.CheckBox
		Me.Description = New System.Windows.Forms.GroupBox
		Me.tbElementType = New System.Windows.Forms.TextBox
		Me.lbElementType = New System.Windows.Forms.Label
		Me.tbMDG = New System.Windows.Forms.TextBox
		Me.lbMDG = New System.Windows.Forms.Label
		Me.lbTaggedValues = New System.Windows.Forms.Label
		Me.cbDataSourceTaggedValue = New System.Windows.Forms.ComboBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.lbSourceOptions = New System.Windows.Forms.Label
		Me.cbSelectionList = New System.Windows.Forms.ComboBox
		Me.cbDataSourceValue = New System.Windows.Forms.ComboBox
		Me.lbcbSelectionList = New System.Windows.Forms.Label
		Me.tbComboBoxSelectionList = New System.Windows.Forms.TextBox
		Me.Appearance = New System.Windows.Forms.GroupBox
		Me.tbBackColor = New eaFormsLibrary.myEditTextbox
		Me.tbForeColor = New eaFormsLibrary.myEditTextbox
		Me.gbDataValues = New System.Windows.Forms.GroupBox
		Me.cbDefault = New System.Windows.Forms.ComboBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Attributes = New System.Windows.Forms.GroupBox
		Me.btClearControlBackImage = New System.Windows.Forms.Button
		Me.ChkDefaultScript = New System.Windows.Forms.CheckBox
		Me.btSetControlBackImage = New System.Windows.Forms.Button
		Me.btImageTest = New System.Windows.Forms.Button
		Me.tbBackImageFile = New System.Windows.Forms.TextBox
		Me.lbBackImage = New System.Windows.Forms.Label
		Me.cbSaveOnChange = New System.Windows.Forms.CheckBox
		Me.tbID = New System.Windows.Forms.TextBox
		Me.chkbAttributesEnabled = New System.Windows.Forms.CheckBox
		Me.chkbAttributesReadOnly = New System.Windows.Forms.CheckBox
		Me.chkbAttributesAllowDrop = New System.Windows.Forms.CheckBox
		Me.chkbAttributesAutosize = New System.Windows.Forms.CheckBox
		Me.cbRCT = New System.Windows.Forms.ComboBox
		Me.cbRCST = New System.Windows.Forms.ComboBox
		Me.cbREST = New System.Windows.Forms.ComboBox
		Me.lbRCST = New System.Windows.Forms.Label
		Me.lbRCT = New System.Windows.Forms.Label
		Me.cbRET = New System.Windows.Forms.ComboBox
		Me.lbREST = New System.Windows.Forms.Label
		Me.lbRET = New System.Windows.Forms.Label
		Me.lbREName = New System.Windows.Forms.Label
		Me.tbREName = New System.Windows.Forms.TextBox
		Me.tbHeight = New System.Windows.Forms.TextBox
		Me.tbWidth = New System.Windows.Forms.TextBox
		Me.lbHeight = New System.Windows.Forms.Label
		Me.lbWidth = New System.Windows.Forms.Label
		Me.tbY = New System.Windows.Forms.TextBox
		Me.lbYLocation = New System.Windows.Forms.Label
		Me.tbX = New System.Windows.Forms.TextBox
		Me.lbXLocation = New System.Windows.Forms.Label
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.chkDataSourceApplyStereotype = New System.Windows.Forms.CheckBox
		Me.ChkBoxMultiline = New System.Windows.Forms.CheckBox
		Me.tbTargetName = New System.Windows.Forms.TextBox
		Me.tbRelatedGUID = New System.Windows.Forms.TextBox
		Me.cbComboBoxListSorted = New System.Windows.Forms.CheckBox
		Me.cbComboBoxDefaultValue = New System.Windows.Forms.ComboBox
		Me.chkComboBoxMandatory = New System.Windows.Forms.CheckBox
		Me.tbComboBoxComboList = New System.Windows.Forms.TextBox
		Me.tbButtonText = New System.Windows.Forms.TextBox
		Me.cbChild = New System.Windows.Forms.ComboBox
		Me.cbParent = New System.Windows.Forms.ComboBox
		Me.cbFormNames = New System.Windows.Forms.ComboBox
		Me.tbButtonName = New System.Windows.Forms.TextBox
		Me.tbScript = New System.Windows.Forms.TextBox
		Me.cbButtonAction = New System.Windows.Forms.ComboBox
		Me.tbDisplayName = New System.Windows.Forms.TextBox
		Me.cbCheckBoxTaggedValue = New System.Windows.Forms.ComboBox
		Me.cbcCheckBoxDefaultValue = New System.Windows.Forms.CheckBox
		Me.cbArgument = New System.Windows.Forms.ComboBox
		Me.tbLinkURL = New System.Windows.Forms.TextBox
		Me.tbLinkLabelText = New System.Windows.Forms.TextBox
		Me.GeometryGroupBox = New System.Windows.Forms.GroupBox
		Me.gbRelatedElement = New System.Windows.Forms.GroupBox
		Me.gbDataSource = New System.Windows.Forms.GroupBox
		Me.lbTargetName = New System.Windows.Forms.Label
		Me.lbTarget = New System.Windows.Forms.Label
		Me.gbCombobox = New System.Windows.Forms.GroupBox
		Me.lbComboBoxDefaultValue = New System.Windows.Forms.Label
		Me.cbComboBoxListSelector = New System.Windows.Forms.ComboBox
		Me.cbComboBoxTaggedValueName = New System.Windows.Forms.ComboBox
		Me.cbComboBoxDisplayItem = New System.Windows.Forms.ComboBox
		Me.lbComboBoxCSV = New System.Windows.Forms.Label
		Me.lbComboBoxListSelection = New System.Windows.Forms.Label
		Me.lbComboBoxTaggedValue = New System.Windows.Forms.Label
		Me.lbComboBoxItemToDisplay = New System.Windows.Forms.Label
		Me.gbLabel = New System.Windows.Forms.GroupBox
		Me.tbLabelText = New System.Windows.Forms.TextBox
		Me.lbLabel = New System.Windows.Forms.Label
		Me.gbTooltip = New System.Windows.Forms.GroupBox
		Me.gbGUIDs = New System.Windows.Forms.GroupBox
		Me.gbButton = New System.Windows.Forms.GroupBox
		Me.lbButtonText = New System.Windows.Forms.Label
		Me.lbChild = New System.Windows.Forms.Label
		Me.lbParent = New System.Windows.Forms.Label
		Me.lbDefaultValue = New System.Windows.Forms.Label
		Me.tbDefaultValue = New System.Windows.Forms.TextBox
		Me.lbButtonName = New System.Windows.Forms.Label
		Me.lbBtnAction = New System.Windows.Forms.Label
		Me.gbCheckBox = New System.Windows.Forms.GroupBox
		Me.lbDisplayName = New System.Windows.Forms.Label
		Me.chkDataSource = New System.Windows.Forms.Label
		Me.gbListView = New System.Windows.Forms.GroupBox
		Me.lbListView = New System.Windows.Forms.ListBox
		Me.cbListView = New System.Windows.Forms.ComboBox
		Me.lbListViewSelectStereotypes = New System.Windows.Forms.Label
		Me.lbListViewSelectContentSource = New System.Windows.Forms.Label
		Me.gbLinkLabel = New System.Windows.Forms.GroupBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.lbllURL = New System.Windows.Forms.Label
		Me.lbllText = New System.Windows.Forms.Label
		Me.btEditDataGrid = New System.Windows.Forms.Button
		Me.tbDataGrid = New System.Windows.Forms.TextBox
		Me.NOTE = New System.Windows.Forms.Label
		Me.Description.SuspendLayout()
		Me.Appearance.SuspendLayout()
		Me.gbDataValues.SuspendLayout()
		Me.Attributes.SuspendLayout()
		Me.GeometryGroupBox.SuspendLayout()
		Me.gbRelatedElement.SuspendLayout()
		Me.gbDataSource.SuspendLayout()
		Me.gbCombobox.SuspendLayout()
		Me.gbLabel.SuspendLayout()
		Me.gbTooltip.SuspendLayout()
		Me.gbGUIDs.SuspendLayout()
		Me.gbButton.SuspendLayout()
		Me.gbCheckBox.SuspendLayout()
		Me.gbListView.SuspendLayout()
		Me.gbLinkLabel.SuspendLayout()
		Me.SuspendLayout()
		'
		'btClose
		'
		Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btClose.Location = New System.Drawing.Point(624, 498)
		Me.btClose.Name = "btClose"
		Me.btClose.Size = New System.Drawing.Size(75, 23)
		Me.btClose.TabIndex = 19
		Me.btClose.Text = "Close"
		Me.ToolTip1.SetToolTip(Me.btClose, "close editor without saving changes")
		Me.btClose.UseVisualStyleBackColor = True
		'
		'lbControlName
		'
		Me.lbControlName.AutoSize = True
		Me.lbControlName.Location = New System.Drawing.Point(17, 19)
		Me.lbControlName.Name = "lbControlName"
		Me.lbControlName.Size = New System.Drawing.Size(71, 13)
		Me.lbControlName.TabIndex = 1
		Me.lbControlName.Text = "Control Name"
		'
		'lbControlType
		'
		Me.lbControlType.AutoSize = True
		Me.lbControlType.Location = New System.Drawing.Point(17, 45)
		Me.lbControlType.Name = "lbControlType"
		Me.lbControlType.Size = New System.Drawing.Size(67, 13)
		Me.lbControlType.TabIndex = 2
		Me.lbControlType.Text = "Control Type"
		'
		'tbControlName
		'
		Me.tbControlName.Location = New System.Drawing.Point(93, 19)
		Me.tbControlName.Name = "tbControlName"
		Me.tbControlName.Size = New System.Drawing.Size(196, 20)
		Me.tbControlName.TabIndex = 0
		Me.ToolTip1.SetToolTip(Me.tbControlName, "Designer specified name - by default it will be set to the Control Element Name")
		'
		'tbControlType
		'
		Me.tbControlType.Location = New System.Drawing.Point(93, 45)
		Me.tbControlType.Name = "tbControlType"
		Me.tbControlType.ReadOnly = True
		Me.tbControlType.Size = New System.Drawing.Size(196, 20)
		Me.tbControlType.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.tbControlType, "eaForms control type")
		'
		'lbTabOrder
		'
		Me.lbTabOrder.AutoSize = True
		Me.lbTabOrder.Location = New System.Drawing.Point(23, 97)
		Me.lbTabOrder.Name = "lbTabOrder"
		Me.lbTabOrder.Size = New System.Drawing.Size(53, 13)
		Me.lbTabOrder.TabIndex = 9
		Me.lbTabOrder.Text = "Tab order"
		'
		'lbBackColor
		'
		Me.lbBackColor.AutoSize = True
		Me.lbBackColor.Location = New System.Drawing.Point(23, 17)
		Me.lbBackColor.Name = "lbBackColor"
		Me.lbBackColor.Size = New System.Drawing.Size(64, 13)
		Me.lbBackColor.TabIndex = 10
		Me.lbBackColor.Text = "Back colour"
		'
		'lbForeColor
		'
		Me.lbForeColor.AutoSize = True
		Me.lbForeColor.Location = New System.Drawing.Point(23, 41)
		Me.lbForeColor.Name = "lbForeColor"
		Me.lbForeColor.Size = New System.Drawing.Size(60, 13)
		Me.lbForeColor.TabIndex = 11
		Me.lbForeColor.Text = "Fore colour"
		Me.ToolTip1.SetToolTip(Me.lbForeColor, "The font colour")
		'
		'lbAnchor
		'
		Me.lbAnchor.AutoSize = True
		Me.lbAnchor.Location = New System.Drawing.Point(23, 122)
		Me.lbAnchor.Name = "lbAnchor"
		Me.lbAnchor.Size = New System.Drawing.Size(41, 13)
		Me.lbAnchor.TabIndex = 12
		Me.lbAnchor.Text = "Anchor"
		'
		'lbEnabled
		'
		Me.lbEnabled.AutoSize = True
		Me.lbEnabled.Location = New System.Drawing.Point(643, 672)
		Me.lbEnabled.Name = "lbEnabled"
		Me.lbEnabled.Size = New System.Drawing.Size(46, 13)
		Me.lbEnabled.TabIndex = 15
		Me.lbEnabled.Text = "Enabled"
		Me.lbEnabled.Visible = False
		'
		'tbAttributesAnchor
		'
		Me.tbAttributesAnchor.Location = New System.Drawing.Point(95, 119)
		Me.tbAttributesAnchor.Name = "tbAttributesAnchor"
		Me.tbAttributesAnchor.Size = New System.Drawing.Size(143, 20)
		Me.tbAttributesAnchor.TabIndex = 9
		Me.ToolTip1.SetToolTip(Me.tbAttributesAnchor, "Set the anchor(s) for the control  - use one or more letters TBLR to set the edge" & _
				" to which the control is anchored")
		'
		'tbAttributesTabOrder
		'
		Me.tbAttributesTabOrder.Location = New System.Drawing.Point(94, 93)
		Me.tbAttributesTabOrder.Name = "tbAttributesTabOrder"
		Me.tbAttributesTabOrder.Size = New System.Drawing.Size(144, 20)
		Me.tbAttributesTabOrder.TabIndex = 12
		Me.tbAttributesTabOrder.Text = "tab order for the run time control starts with 1"
		'
		'btUpdate
		'
		Me.btUpdate.Location = New System.Drawing.Point(543, 498)
		Me.btUpdate.Name = "btUpdate"
		Me.btUpdate.Size = New System.Drawing.Size(75, 23)
		Me.btUpdate.TabIndex = 18
		Me.btUpdate.Text = "Save"
		Me.ToolTip1.SetToolTip(Me.btUpdate, "update the control definition")
		Me.btUpdate.UseVisualStyleBackColor = True
		'
		'lbBorderStyle
		'
		Me.lbBorderStyle.AutoSize = True
		Me.lbBorderStyle.Location = New System.Drawing.Point(23, 94)
		Me.lbBorderStyle.Name = "lbBorderStyle"
		Me.lbBorderStyle.Size = New System.Drawing.Size(64, 13)
		Me.lbBorderStyle.TabIndex = 28
		Me.lbBorderStyle.Text = "Border Style"
		'
		'lbFont
		'
		Me.lbFont.AutoSize = True
		Me.lbFont.Location = New System.Drawing.Point(23, 63)
		Me.lbFont.Name = "lbFont"
		Me.lbFont.Size = New System.Drawing.Size(28, 13)
		Me.lbFont.TabIndex = 29
		Me.lbFont.Text = "Font"
		'
		'lbTextAlign
		'
		Me.lbTextAlign.AutoSize = True
		Me.lbTextAlign.Location = New System.Drawing.Point(23, 121)
		Me.lbTextAlign.Name = "lbTextAlign"
		Me.lbTextAlign.Size = New System.Drawing.Size(54, 13)
		Me.lbTextAlign.TabIndex = 30
		Me.lbTextAlign.Text = "Text Align"
		'
		'lbAllowDrop
		'
		Me.lbAllowDrop.AutoSize = True
		Me.lbAllowDrop.Location = New System.Drawing.Point(638, 613)
		Me.lbAllowDrop.Name = "lbAllowDrop"
		Me.lbAllowDrop.Size = New System.Drawing.Size(58, 13)
		Me.lbAllowDrop.TabIndex = 31
		Me.lbAllowDrop.Text = "Allow Drop"
		Me.lbAllowDrop.Visible = False
		'
		'lbReadOnly
		'
		Me.lbReadOnly.AutoSize = True
		Me.lbReadOnly.Location = New System.Drawing.Point(627, 640)
		Me.lbReadOnly.Name = "lbReadOnly"
		Me.lbReadOnly.Size = New System.Drawing.Size(55, 13)
		Me.lbReadOnly.TabIndex = 32
		Me.lbReadOnly.Text = "Read only"
		Me.lbReadOnly.Visible = False
		'
		'tbFont
		'
		Me.tbFont.Location = New System.Drawing.Point(93, 63)
		Me.tbFont.Name = "tbFont"
		Me.tbFont.Size = New System.Drawing.Size(196, 20)
		Me.tbFont.TabIndex = 14
		Me.ToolTip1.SetToolTip(Me.tbFont, "Font - double click to bring up font selection dialog")
		'
		'cbBorderStyle
		'
		Me.cbBorderStyle.FormattingEnabled = True
		Me.cbBorderStyle.Items.AddRange(New Object() {"None", "FixedSingle", "Fixed3D"})
		Me.cbBorderStyle.Location = New System.Drawing.Point(93, 89)
		Me.cbBorderStyle.Name = "cbBorderStyle"
		Me.cbBorderStyle.Size = New System.Drawing.Size(196, 21)
		Me.cbBorderStyle.TabIndex = 13
		Me.cbBorderStyle.Text = "None"
		Me.ToolTip1.SetToolTip(Me.cbBorderStyle, "border style that will be set for the run time control")
		'
		'cbTextAlign
		'
		Me.cbTextAlign.FormattingEnabled = True
		Me.cbTextAlign.Items.AddRange(New Object() {"Centre", "Left", "Right"})
		Me.cbTextAlign.Location = New System.Drawing.Point(93, 116)
		Me.cbTextAlign.Name = "cbTextAlign"
		Me.cbTextAlign.Size = New System.Drawing.Size(196, 21)
		Me.cbTextAlign.Sorted = True
		Me.cbTextAlign.TabIndex = 15
		Me.cbTextAlign.Text = "LeftAlign"
		Me.ToolTip1.SetToolTip(Me.cbTextAlign, "Alignment of text within the run time control")
		'
		'cbAllowDrop
		'
		Me.cbAllowDrop.FormattingEnabled = True
		Me.cbAllowDrop.Items.AddRange(New Object() {"True", "False"})
		Me.cbAllowDrop.Location = New System.Drawing.Point(430, 637)
		Me.cbAllowDrop.Name = "cbAllowDrop"
		Me.cbAllowDrop.Size = New System.Drawing.Size(196, 21)
		Me.cbAllowDrop.TabIndex = 16
		Me.cbAllowDrop.Text = "False"
		Me.ToolTip1.SetToolTip(Me.cbAllowDrop, "Used to prevent updating of the control value at run time")
		Me.cbAllowDrop.Visible = False
		'
		'cbReadOnly
		'
		Me.cbReadOnly.FormattingEnabled = True
		Me.cbReadOnly.Items.AddRange(New Object() {"True", "False"})
		Me.cbReadOnly.Location = New System.Drawing.Point(424, 607)
		Me.cbReadOnly.Name = "cbReadOnly"
		Me.cbReadOnly.Size = New System.Drawing.Size(196, 21)
		Me.cbReadOnly.TabIndex = 17
		Me.cbReadOnly.Text = "False"
		Me.ToolTip1.SetToolTip(Me.cbReadOnly, "Indicates if drop allowed")
		Me.cbReadOnly.Visible = False
		'
		'cbEnabled
		'
		Me.cbEnabled.FormattingEnabled = True
		Me.cbEnabled.Items.AddRange(New Object() {"True", "False"})
		Me.cbEnabled.Location = New System.Drawing.Point(424, 668)
		Me.cbEnabled.Name = "cbEnabled"
		Me.cbEnabled.Size = New System.Drawing.Size(196, 21)
		Me.cbEnabled.TabIndex = 11
		Me.cbEnabled.Text = "True"
		Me.ToolTip1.SetToolTip(Me.cbEnabled, "Set to enable the control at run time")
		Me.cbEnabled.Visible = False
		'
		'tbControlGUID
		'
		Me.tbControlGUID.Location = New System.Drawing.Point(79, 17)
		Me.tbControlGUID.Name = "tbControlGUID"
		Me.tbControlGUID.ReadOnly = True
		Me.tbControlGUID.Size = New System.Drawing.Size(265, 20)
		Me.tbControlGUID.TabIndex = 33
		Me.ToolTip1.SetToolTip(Me.tbControlGUID, "GUID for the control")
		'
		'lbControlGUID
		'
		Me.lbControlGUID.AutoSize = True
		Me.lbControlGUID.Location = New System.Drawing.Point(25, 20)
		Me.lbControlGUID.Name = "lbControlGUID"
		Me.lbControlGUID.Size = New System.Drawing.Size(34, 13)
		Me.lbControlGUID.TabIndex = 34
		Me.lbControlGUID.Text = "GUID"
		'
		'llControlDefinitions
		'
		Me.llControlDefinitions.AutoSize = True
		Me.llControlDefinitions.Location = New System.Drawing.Point(328, 508)
		Me.llControlDefinitions.Name = "llControlDefinitions"
		Me.llControlDefinitions.Size = New System.Drawing.Size(184, 13)
		Me.llControlDefinitions.TabIndex = 37
		Me.llControlDefinitions.TabStop = True
		Me.llControlDefinitions.Text = "more information on control definitions"
		'
		'rtbToolTip
		'
		Me.rtbToolTip.Location = New System.Drawing.Point(10, 16)
		Me.rtbToolTip.Name = "rtbToolTip"
		Me.rtbToolTip.Size = New System.Drawing.Size(358, 44)
		Me.rtbToolTip.TabIndex = 39
		Me.rtbToolTip.Text = ""
		Me.ToolTip1.SetToolTip(Me.rtbToolTip, "Add tootltip for the control")
		'
		'lbAutosize
		'
		Me.lbAutosize.AutoSize = True
		Me.lbAutosize.Location = New System.Drawing.Point(643, 583)
		Me.lbAutosize.Name = "lbAutosize"
		Me.lbAutosize.Size = New System.Drawing.Size(47, 13)
		Me.lbAutosize.TabIndex = 40
		Me.lbAutosize.Text = "Autosize"
		Me.lbAutosize.Visible = False
		'
		'cbAutosize
		'
		Me.cbAutosize.FormattingEnabled = True
		Me.cbAutosize.Items.AddRange(New Object() {"False", "True"})
		Me.cbAutosize.Location = New System.Drawing.Point(422, 580)
		Me.cbAutosize.Name = "cbAutosize"
		Me.cbAutosize.Size = New System.Drawing.Size(196, 21)
		Me.cbAutosize.TabIndex = 41
		Me.cbAutosize.Text = "False"
		Me.ToolTip1.SetToolTip(Me.cbAutosize, "Indicates if the control should autosize at run time - be sure that sufficient r" & _
				"oom is availalbe if used")
		Me.cbAutosize.Visible = False
		'
		'chkbAttributesMandatory
		'
		Me.chkbAttributesMandatory.AutoSize = True
		Me.chkbAttributesMandatory.Location = New System.Drawing.Point(115, 45)
		Me.chkbAttributesMandatory.Name = "chkbAttributesMandatory"
		Me.chkbAttributesMandatory.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.chkbAttributesMandatory.Size = New System.Drawing.Size(136, 17)
		Me.chkbAttributesMandatory.TabIndex = 42
		Me.chkbAttributesMandatory.Text = "Response is mandatory"
		Me.ToolTip1.SetToolTip(Me.chkbAttributesMandatory, "Indicates that the control value must be edited")
		Me.chkbAttributesMandatory.UseVisualStyleBackColor = True
		'
		'Description
		'
		Me.Description.Controls.Add(Me.tbElementType)
		Me.Description.Controls.Add(Me.lbElementType)
		Me.Description.Controls.Add(Me.tbMDG)
		Me.Description.Controls.Add(Me.lbMDG)
		Me.Description.Controls.Add(Me.tbControlName)
		Me.Description.Controls.Add(Me.lbControlName)
		Me.Description.Controls.Add(Me.lbControlType)
		Me.Description.Controls.Add(Me.tbControlType)
		Me.Description.Location = New System.Drawing.Point(12, 5)
		Me.Description.Name = "Description"
		Me.Description.Size = New System.Drawing.Size(310, 121)
		Me.Description.TabIndex = 43
		Me.Description.TabStop = False
		Me.Description.Text = "Control Description"
		'
		'tbElementType
		'
		Me.tbElementType.Location = New System.Drawing.Point(110, 95)
		Me.tbElementType.Name = "tbElementType"
		Me.tbElementType.ReadOnly = True
		Me.tbElementType.Size = New System.Drawing.Size(179, 20)
		Me.tbElementType.TabIndex = 6
		Me.ToolTip1.SetToolTip(Me.tbElementType, "Indicates the form element type")
		'
		'lbElementType
		'
		Me.lbElementType.AutoSize = True
		Me.lbElementType.Location = New System.Drawing.Point(17, 95)
		Me.lbElementType.Name = "lbElementType"
		Me.lbElementType.Size = New System.Drawing.Size(72, 13)
		Me.lbElementType.TabIndex = 5
		Me.lbElementType.Text = "Element Type"
		'
		'tbMDG
		'
		Me.tbMDG.Location = New System.Drawing.Point(110, 69)
		Me.tbMDG.Name = "tbMDG"
		Me.tbMDG.ReadOnly = True
		Me.tbMDG.Size = New System.Drawing.Size(179, 20)
		Me.tbMDG.TabIndex = 4
		Me.ToolTip1.SetToolTip(Me.tbMDG, "Form MDG")
		'
		'lbMDG
		'
		Me.lbMDG.AutoSize = True
		Me.lbMDG.Location = New System.Drawing.Point(17, 72)
		Me.lbMDG.Name = "lbMDG"
		Me.lbMDG.Size = New System.Drawing.Size(58, 13)
		Me.lbMDG.TabIndex = 3
		Me.lbMDG.Text = "Form MDG"
		'
		'lbTaggedValues
		'
		Me.lbTaggedValues.AutoSize = True
		Me.lbTaggedValues.Location = New System.Drawing.Point(12, 50)
		Me.lbTaggedValues.Name = "lbTaggedValues"
		Me.lbTaggedValues.Size = New System.Drawing.Size(71, 13)
		Me.lbTaggedValues.TabIndex = 40
		Me.lbTaggedValues.Text = "TaggedValue"
		'
		'cbDataSourceTaggedValue
		'
		Me.cbDataSourceTaggedValue.FormattingEnabled = True
		Me.cbDataSourceTaggedValue.Location = New System.Drawing.Point(100, 50)
		Me.cbDataSourceTaggedValue.Name = "cbDataSourceTaggedValue"
		Me.cbDataSourceTaggedValue.Size = New System.Drawing.Size(269, 21)
		Me.cbDataSourceTaggedValue.TabIndex = 39
		Me.cbDataSourceTaggedValue.Text = "Select  tagged value from drop down list or enter own name"
		Me.ToolTip1.SetToolTip(Me.cbDataSourceTaggedValue, "Tagged value - either select from list or type own item")
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(13, 45)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(72, 13)
		Me.Label2.TabIndex = 38
		Me.Label2.Text = "List of options"
		'
		'lbSourceOptions
		'
		Me.lbSourceOptions.AutoSize = True
		Me.lbSourceOptions.Location = New System.Drawing.Point(12, 25)
		Me.lbSourceOptions.Name = "lbSourceOptions"
		Me.lbSourceOptions.Size = New System.Drawing.Size(78, 13)
		Me.lbSourceOptions.TabIndex = 37
		Me.lbSourceOptions.Text = "Source options"
		'
		'cbSelectionList
		'
		Me.cbSelectionList.FormattingEnabled = True
		Me.cbSelectionList.Location = New System.Drawing.Point(102, 42)
		Me.cbSelectionList.Name = "cbSelectionList"
		Me.cbSelectionList.Size = New System.Drawing.Size(266, 21)
		Me.cbSelectionList.TabIndex = 36
		Me.cbSelectionList.Text = "Combo list to select value / item to display for cb"
		'
		'cbDataSourceValue
		'
		Me.cbDataSourceValue.FormattingEnabled = True
		Me.cbDataSourceValue.Location = New System.Drawing.Point(99, 25)
		Me.cbDataSourceValue.Name = "cbDataSourceValue"
		Me.cbDataSourceValue.Size = New System.Drawing.Size(269, 21)
		Me.cbDataSourceValue.TabIndex = 35
		Me.cbDataSourceValue.Text = "Select alternative data source from drop down list"
		Me.ToolTip1.SetToolTip(Me.cbDataSourceValue, "Options for data sources")
		'
		'lbcbSelectionList
		'
		Me.lbcbSelectionList.AutoSize = True
		Me.lbcbSelectionList.Location = New System.Drawing.Point(13, 19)
		Me.lbcbSelectionList.Name = "lbcbSelectionList"
		Me.lbcbSelectionList.Size = New System.Drawing.Size(56, 13)
		Me.lbcbSelectionList.TabIndex = 1
		Me.lbcbSelectionList.Text = "Current list"
		'
		'tbComboBoxSelectionList
		'
		Me.tbComboBoxSelectionList.Location = New System.Drawing.Point(102, 16)
		Me.tbComboBoxSelectionList.Name = "tbComboBoxSelectionList"
		Me.tbComboBoxSelectionList.Size = New System.Drawing.Size(266, 20)
		Me.tbComboBoxSelectionList.TabIndex = 2
		Me.tbComboBoxSelectionList.Text = "CB current list"
		'
		'Appearance
		'
		Me.Appearance.Controls.Add(Me.lbBackColor)
		Me.Appearance.Controls.Add(Me.tbBackColor)
		Me.Appearance.Controls.Add(Me.lbForeColor)
		Me.Appearance.Controls.Add(Me.tbForeColor)
		Me.Appearance.Controls.Add(Me.lbBorderStyle)
		Me.Appearance.Controls.Add(Me.cbBorderStyle)
		Me.Appearance.Controls.Add(Me.lbFont)
		Me.Appearance.Controls.Add(Me.tbFont)
		Me.Appearance.Controls.Add(Me.gbDataValues)
		Me.Appearance.Controls.Add(Me.lbTextAlign)
		Me.Appearance.Controls.Add(Me.cbTextAlign)
		Me.Appearance.Location = New System.Drawing.Point(12, 210)
		Me.Appearance.Name = "Appearance"
		Me.Appearance.Size = New System.Drawing.Size(310, 151)
		Me.Appearance.TabIndex = 45
		Me.Appearance.TabStop = False
		Me.Appearance.Text = "Appearance"
		'
		'tbBackColor
		'
		Me.tbBackColor.Location = New System.Drawing.Point(93, 10)
		Me.tbBackColor.Name = "tbBackColor"
		Me.tbBackColor.Size = New System.Drawing.Size(196, 20)
		Me.tbBackColor.TabIndex = 35
		Me.ToolTip1.SetToolTip(Me.tbBackColor, "background colour for the control - double click to bring up colour selection dia" & _
				"log, or type hex colour value")
		'
		'tbForeColor
		'
		Me.tbForeColor.Location = New System.Drawing.Point(93, 36)
		Me.tbForeColor.Name = "tbForeColor"
		Me.tbForeColor.Size = New System.Drawing.Size(196, 20)
		Me.tbForeColor.TabIndex = 36
		Me.ToolTip1.SetToolTip(Me.tbForeColor, "font colour for the control - double click to bring up colour selection dialog, o" & _
				"r type hex colour value")
		'
		'gbDataValues
		'
		Me.gbDataValues.Controls.Add(Me.cbDefault)
		Me.gbDataValues.Controls.Add(Me.Label1)
		Me.gbDataValues.Controls.Add(Me.Label2)
		Me.gbDataValues.Controls.Add(Me.tbComboBoxSelectionList)
		Me.gbDataValues.Controls.Add(Me.cbSelectionList)
		Me.gbDataValues.Controls.Add(Me.lbcbSelectionList)
		Me.gbDataValues.Location = New System.Drawing.Point(310, 146)
		Me.gbDataValues.Name = "gbDataValues"
		Me.gbDataValues.Size = New System.Drawing.Size(381, 108)
		Me.gbDataValues.TabIndex = 53
		Me.gbDataValues.TabStop = False
		Me.gbDataValues.Text = "Data Values"
		Me.gbDataValues.Visible = False
		'
		'cbDefault
		'
		Me.cbDefault.FormattingEnabled = True
		Me.cbDefault.Location = New System.Drawing.Point(102, 70)
		Me.cbDefault.Name = "cbDefault"
		Me.cbDefault.Size = New System.Drawing.Size(266, 21)
		Me.cbDefault.TabIndex = 40
		Me.cbDefault.Text = "NOT SET"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(13, 70)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(70, 13)
		Me.Label1.TabIndex = 39
		Me.Label1.Text = "Default value"
		'
		'Attributes
		'
		Me.Attributes.Controls.Add(Me.btClearControlBackImage)
		Me.Attributes.Controls.Add(Me.ChkDefaultScript)
		Me.Attributes.Controls.Add(Me.btSetControlBackImage)
		Me.Attributes.Controls.Add(Me.btImageTest)
		Me.Attributes.Controls.Add(Me.tbBackImageFile)
		Me.Attributes.Controls.Add(Me.lbBackImage)
		Me.Attributes.Controls.Add(Me.cbSaveOnChange)
		Me.Attributes.Controls.Add(Me.tbID)
		Me.Attributes.Controls.Add(Me.chkbAttributesEnabled)
		Me.Attributes.Controls.Add(Me.chkbAttributesReadOnly)
		Me.Attributes.Controls.Add(Me.chkbAttributesAllowDrop)
		Me.Attributes.Controls.Add(Me.chkbAttributesAutosize)
		Me.Attributes.Controls.Add(Me.lbTabOrder)
		Me.Attributes.Controls.Add(Me.tbAttributesTabOrder)
		Me.Attributes.Controls.Add(Me.chkbAttributesMandatory)
		Me.Attributes.Controls.Add(Me.tbAttributesAnchor)
		Me.Attributes.Controls.Add(Me.lbAnchor)
		Me.Attributes.Location = New System.Drawing.Point(12, 367)
		Me.Attributes.Name = "Attributes"
		Me.Attributes.Size = New System.Drawing.Size(310, 207)
		Me.Attributes.TabIndex = 46
		Me.Attributes.TabStop = False
		Me.Attributes.Text = "Attributes"
		'
		'btClearControlBackImage
		'
		Me.btClearControlBackImage.Location = New System.Drawing.Point(136, 180)
		Me.btClearControlBackImage.Name = "btClearControlBackImage"
		Me.btClearControlBackImage.Size = New System.Drawing.Size(116, 23)
		Me.btClearControlBackImage.TabIndex = 54
		Me.btClearControlBackImage.Text = "Clear backimage"
		Me.btClearControlBackImage.UseVisualStyleBackColor = True
		Me.btClearControlBackImage.Visible = False
		'
		'ChkDefaultScript
		'
		Me.ChkDefaultScript.AutoSize = True
		Me.ChkDefaultScript.Location = New System.Drawing.Point(152, 70)
		Me.ChkDefaultScript.Name = "ChkDefaultScript"
		Me.ChkDefaultScript.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.ChkDefaultScript.Size = New System.Drawing.Size(124, 17)
		Me.ChkDefaultScript.TabIndex = 53
		Me.ChkDefaultScript.Text = "Include default script"
		Me.ToolTip1.SetToolTip(Me.ChkDefaultScript, "Include the default script with any script for this control")
		Me.ChkDefaultScript.UseVisualStyleBackColor = True
		Me.ChkDefaultScript.Visible = False
		'
		'btSetControlBackImage
		'
		Me.btSetControlBackImage.Location = New System.Drawing.Point(10, 180)
		Me.btSetControlBackImage.Name = "btSetControlBackImage"
		Me.btSetControlBackImage.Size = New System.Drawing.Size(118, 23)
		Me.btSetControlBackImage.TabIndex = 52
		Me.btSetControlBackImage.Text = "Select back image"
		Me.ToolTip1.SetToolTip(Me.btSetControlBackImage, "Used to select the backimage for the control")
		Me.btSetControlBackImage.UseVisualStyleBackColor = True
		Me.btSetControlBackImage.Visible = False
		'
		'btImageTest
		'
		Me.btImageTest.Location = New System.Drawing.Point(12, 145)
		Me.btImageTest.Name = "btImageTest"
		Me.btImageTest.Size = New System.Drawing.Size(75, 23)
		Me.btImageTest.TabIndex = 51
		Me.btImageTest.Text = "Image test"
		Me.btImageTest.UseVisualStyleBackColor = True
		Me.btImageTest.Visible = False
		'
		'tbBackImageFile
		'
		Me.tbBackImageFile.Location = New System.Drawing.Point(89, 187)
		Me.tbBackImageFile.Name = "tbBackImageFile"
		Me.tbBackImageFile.Size = New System.Drawing.Size(197, 20)
		Me.tbBackImageFile.TabIndex = 50
		Me.tbBackImageFile.Visible = False
		'
		'lbBackImage
		'
		Me.lbBackImage.AutoSize = True
		Me.lbBackImage.Location = New System.Drawing.Point(13, 190)
		Me.lbBackImage.Name = "lbBackImage"
		Me.lbBackImage.Size = New System.Drawing.Size(63, 13)
		Me.lbBackImage.TabIndex = 49
		Me.lbBackImage.Text = "Back image"
		Me.lbBackImage.Visible = False
		'
		'cbSaveOnChange
		'
		Me.cbSaveOnChange.AutoSize = True
		Me.cbSaveOnChange.Location = New System.Drawing.Point(23, 71)
		Me.cbSaveOnChange.Name = "cbSaveOnChange"
		Me.cbSaveOnChange.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.cbSaveOnChange.Size = New System.Drawing.Size(105, 17)
		Me.cbSaveOnChange.TabIndex = 48
		Me.cbSaveOnChange.Text = "Save on change"
		Me.ToolTip1.SetToolTip(Me.cbSaveOnChange, "Save the value of this control when changed - note this is not reversed if the fo" & _
				"rm is cancelled")
		Me.cbSaveOnChange.UseVisualStyleBackColor = True
		Me.cbSaveOnChange.Visible = False
		'
		'tbID
		'
		Me.tbID.Location = New System.Drawing.Point(96, 145)
		Me.tbID.Name = "tbID"
		Me.tbID.ReadOnly = True
		Me.tbID.Size = New System.Drawing.Size(100, 20)
		Me.tbID.TabIndex = 47
		'
		'chkbAttributesEnabled
		'
		Me.chkbAttributesEnabled.AutoSize = True
		Me.chkbAttributesEnabled.Checked = True
		Me.chkbAttributesEnabled.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkbAttributesEnabled.Location = New System.Drawing.Point(23, 19)
		Me.chkbAttributesEnabled.Name = "chkbAttributesEnabled"
		Me.chkbAttributesEnabled.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.chkbAttributesEnabled.Size = New System.Drawing.Size(65, 17)
		Me.chkbAttributesEnabled.TabIndex = 46
		Me.chkbAttributesEnabled.Text = "Enabled"
		Me.ToolTip1.SetToolTip(Me.chkbAttributesEnabled, "set to include control in form")
		Me.chkbAttributesEnabled.UseVisualStyleBackColor = True
		'
		'chkbAttributesReadOnly
		'
		Me.chkbAttributesReadOnly.AutoSize = True
		Me.chkbAttributesReadOnly.Location = New System.Drawing.Point(23, 45)
		Me.chkbAttributesReadOnly.Name = "chkbAttributesReadOnly"
		Me.chkbAttributesReadOnly.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.chkbAttributesReadOnly.Size = New System.Drawing.Size(74, 17)
		Me.chkbAttributesReadOnly.TabIndex = 45
		Me.chkbAttributesReadOnly.Text = "Read only"
		Me.ToolTip1.SetToolTip(Me.chkbAttributesReadOnly, "set to indicate that the control cannot be updated at run time")
		Me.chkbAttributesReadOnly.UseVisualStyleBackColor = True
		'
		'chkbAttributesAllowDrop
		'
		Me.chkbAttributesAllowDrop.AutoSize = True
		Me.chkbAttributesAllowDrop.Location = New System.Drawing.Point(173, 19)
		Me.chkbAttributesAllowDrop.Name = "chkbAttributesAllowDrop"
		Me.chkbAttributesAllowDrop.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.chkbAttributesAllowDrop.Size = New System.Drawing.Size(77, 17)
		Me.chkbAttributesAllowDrop.TabIndex = 44
		Me.chkbAttributesAllowDrop.Text = "Allow Drop"
		Me.chkbAttributesAllowDrop.UseVisualStyleBackColor = True
		'
		'chkbAttributesAutosize
		'
		Me.chkbAttributesAutosize.AutoSize = True
		Me.chkbAttributesAutosize.Location = New System.Drawing.Point(96, 19)
		Me.chkbAttributesAutosize.Name = "chkbAttributesAutosize"
		Me.chkbAttributesAutosize.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.chkbAttributesAutosize.Size = New System.Drawing.Size(66, 17)
		Me.chkbAttributesAutosize.TabIndex = 43
		Me.chkbAttributesAutosize.Text = "Autosize"
		Me.ToolTip1.SetToolTip(Me.chkbAttributesAutosize, "Set to allow the control to auotsize")
		Me.chkbAttributesAutosize.UseVisualStyleBackColor = True
		'
		'cbRCT
		'
		Me.cbRCT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbRCT.FormattingEnabled = True
		Me.cbRCT.Location = New System.Drawing.Point(129, 94)
		Me.cbRCT.Name = "cbRCT"
		Me.cbRCT.Size = New System.Drawing.Size(239, 21)
		Me.cbRCT.TabIndex = 11
		Me.ToolTip1.SetToolTip(Me.cbRCT, "The type of element to which this element will connect")
		'
		'cbRCST
		'
		Me.cbRCST.FormattingEnabled = True
		Me.cbRCST.Location = New System.Drawing.Point(129, 121)
		Me.cbRCST.Name = "cbRCST"
		Me.cbRCST.Size = New System.Drawing.Size(239, 21)
		Me.cbRCST.TabIndex = 12
		Me.cbRCST.Text = "Connector stereotype"
		Me.ToolTip1.SetToolTip(Me.cbRCST, "The stereotype to be attached to the connection between the edited and target ele" & _
				"ment")
		'
		'cbREST
		'
		Me.cbREST.FormattingEnabled = True
		Me.cbREST.Location = New System.Drawing.Point(129, 67)
		Me.cbREST.Name = "cbREST"
		Me.cbREST.Size = New System.Drawing.Size(239, 21)
		Me.cbREST.TabIndex = 10
		Me.cbREST.Text = "Target element stereotype"
		Me.ToolTip1.SetToolTip(Me.cbREST, "Valid stereotypes (as a CSV) that will filter target elements")
		'
		'lbRCST
		'
		Me.lbRCST.AutoSize = True
		Me.lbRCST.Location = New System.Drawing.Point(16, 124)
		Me.lbRCST.Name = "lbRCST"
		Me.lbRCST.Size = New System.Drawing.Size(110, 13)
		Me.lbRCST.TabIndex = 8
		Me.lbRCST.Text = "Connector Stereotype"
		'
		'lbRCT
		'
		Me.lbRCT.AutoSize = True
		Me.lbRCT.Location = New System.Drawing.Point(16, 97)
		Me.lbRCT.Name = "lbRCT"
		Me.lbRCT.Size = New System.Drawing.Size(83, 13)
		Me.lbRCT.TabIndex = 7
		Me.lbRCT.Text = "Connector Type"
		'
		'cbRET
		'
		Me.cbRET.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbRET.FormattingEnabled = True
		Me.cbRET.Location = New System.Drawing.Point(129, 40)
		Me.cbRET.Name = "cbRET"
		Me.cbRET.Size = New System.Drawing.Size(239, 21)
		Me.cbRET.TabIndex = 9
		Me.ToolTip1.SetToolTip(Me.cbRET, "The type of element to which this element will connect")
		'
		'lbREST
		'
		Me.lbREST.AutoSize = True
		Me.lbREST.Location = New System.Drawing.Point(16, 70)
		Me.lbREST.Name = "lbREST"
		Me.lbREST.Size = New System.Drawing.Size(99, 13)
		Me.lbREST.TabIndex = 6
		Me.lbREST.Text = "Element Stereotype"
		'
		'lbRET
		'
		Me.lbRET.AutoSize = True
		Me.lbRET.Location = New System.Drawing.Point(16, 43)
		Me.lbRET.Name = "lbRET"
		Me.lbRET.Size = New System.Drawing.Size(72, 13)
		Me.lbRET.TabIndex = 5
		Me.lbRET.Text = "Element Type"
		'
		'lbREName
		'
		Me.lbREName.AutoSize = True
		Me.lbREName.Location = New System.Drawing.Point(16, 17)
		Me.lbREName.Name = "lbREName"
		Me.lbREName.Size = New System.Drawing.Size(35, 13)
		Me.lbREName.TabIndex = 1
		Me.lbREName.Text = "Name"
		'
		'tbREName
		'
		Me.tbREName.Location = New System.Drawing.Point(129, 14)
		Me.tbREName.Name = "tbREName"
		Me.tbREName.Size = New System.Drawing.Size(239, 20)
		Me.tbREName.TabIndex = 3
		Me.tbREName.Text = "Name to be associated with this related element"
		Me.ToolTip1.SetToolTip(Me.tbREName, "Name to be associated with this related element control - should be unique for a" & _
				" form")
		'
		'tbHeight
		'
		Me.tbHeight.Location = New System.Drawing.Point(229, 42)
		Me.tbHeight.Name = "tbHeight"
		Me.tbHeight.Size = New System.Drawing.Size(60, 20)
		Me.tbHeight.TabIndex = 6
		Me.tbHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ToolTip1.SetToolTip(Me.tbHeight, "height of the control")
		'
		'tbWidth
		'
		Me.tbWidth.Location = New System.Drawing.Point(93, 45)
		Me.tbWidth.Name = "tbWidth"
		Me.tbWidth.Size = New System.Drawing.Size(60, 20)
		Me.tbWidth.TabIndex = 5
		Me.tbWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ToolTip1.SetToolTip(Me.tbWidth, "width of the control")
		'
		'lbHeight
		'
		Me.lbHeight.AutoSize = True
		Me.lbHeight.Location = New System.Drawing.Point(169, 45)
		Me.lbHeight.Name = "lbHeight"
		Me.lbHeight.Size = New System.Drawing.Size(38, 13)
		Me.lbHeight.TabIndex = 8
		Me.lbHeight.Text = "Height"
		'
		'lbWidth
		'
		Me.lbWidth.AutoSize = True
		Me.lbWidth.Location = New System.Drawing.Point(23, 42)
		Me.lbWidth.Name = "lbWidth"
		Me.lbWidth.Size = New System.Drawing.Size(35, 13)
		Me.lbWidth.TabIndex = 7
		Me.lbWidth.Text = "Width"
		'
		'tbY
		'
		Me.tbY.Location = New System.Drawing.Point(229, 16)
		Me.tbY.Name = "tbY"
		Me.tbY.Size = New System.Drawing.Size(60, 20)
		Me.tbY.TabIndex = 4
		Me.tbY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ToolTip1.SetToolTip(Me.tbY, "The y location relative to the form origin (top left hand - and +ve right and do" & _
				"wn)")
		'
		'lbYLocation
		'
		Me.lbYLocation.AutoSize = True
		Me.lbYLocation.Location = New System.Drawing.Point(169, 19)
		Me.lbYLocation.Name = "lbYLocation"
		Me.lbYLocation.Size = New System.Drawing.Size(54, 13)
		Me.lbYLocation.TabIndex = 6
		Me.lbYLocation.Text = "Y location"
		'
		'tbX
		'
		Me.tbX.Location = New System.Drawing.Point(93, 19)
		Me.tbX.Name = "tbX"
		Me.tbX.Size = New System.Drawing.Size(60, 20)
		Me.tbX.TabIndex = 3
		Me.tbX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ToolTip1.SetToolTip(Me.tbX, "The x location relative to the form origin (top left hand - and +ve right and do" & _
				"wn)")
		'
		'lbXLocation
		'
		Me.lbXLocation.AutoSize = True
		Me.lbXLocation.Location = New System.Drawing.Point(23, 19)
		Me.lbXLocation.Name = "lbXLocation"
		Me.lbXLocation.Size = New System.Drawing.Size(54, 13)
		Me.lbXLocation.TabIndex = 5
		Me.lbXLocation.Text = "X location"
		'
		'chkDataSourceApplyStereotype
		'
		Me.chkDataSourceApplyStereotype.AutoSize = True
		Me.chkDataSourceApplyStereotype.Location = New System.Drawing.Point(77, 711)
		Me.chkDataSourceApplyStereotype.Name = "chkDataSourceApplyStereotype"
		Me.chkDataSourceApplyStereotype.Size = New System.Drawing.Size(235, 17)
		Me.chkDataSourceApplyStereotype.TabIndex = 41
		Me.chkDataSourceApplyStereotype.Text = "Filter tagged values with Element Stereotype"
		Me.ToolTip1.SetToolTip(Me.chkDataSourceApplyStereotype, "Filters the tagged values options using the element stereotypes")
		Me.chkDataSourceApplyStereotype.UseVisualStyleBackColor = True
		Me.chkDataSourceApplyStereotype.Visible = False
		'
		'ChkBoxMultiline
		'
		Me.ChkBoxMultiline.AutoSize = True
		Me.ChkBoxMultiline.Location = New System.Drawing.Point(102, 16)
		Me.ChkBoxMultiline.Name = "ChkBoxMultiline"
		Me.ChkBoxMultiline.Size = New System.Drawing.Size(64, 17)
		Me.ChkBoxMultiline.TabIndex = 13
		Me.ChkBoxMultiline.Text = "Multiline"
		Me.ToolTip1.SetToolTip(Me.ChkBoxMultiline, "Set to use multiline text box")
		Me.ChkBoxMultiline.UseVisualStyleBackColor = True
		'
		'tbTargetName
		'
		Me.tbTargetName.Location = New System.Drawing.Point(100, 51)
		Me.tbTargetName.Name = "tbTargetName"
		Me.tbTargetName.Size = New System.Drawing.Size(269, 20)
		Me.tbTargetName.TabIndex = 45
		Me.ToolTip1.SetToolTip(Me.tbTargetName, "Target form name")
		Me.tbTargetName.Visible = False
		'
		'tbRelatedGUID
		'
		Me.tbRelatedGUID.Location = New System.Drawing.Point(99, 80)
		Me.tbRelatedGUID.Name = "tbRelatedGUID"
		Me.tbRelatedGUID.Size = New System.Drawing.Size(269, 20)
		Me.tbRelatedGUID.TabIndex = 43
		Me.ToolTip1.SetToolTip(Me.tbRelatedGUID, "GUID for target related element")
		Me.tbRelatedGUID.Visible = False
		'
		'cbComboBoxListSorted
		'
		Me.cbComboBoxListSorted.AutoSize = True
		Me.cbComboBoxListSorted.Location = New System.Drawing.Point(156, 153)
		Me.cbComboBoxListSorted.Name = "cbComboBoxListSorted"
		Me.cbComboBoxListSorted.Size = New System.Drawing.Size(45, 17)
		Me.cbComboBoxListSorted.TabIndex = 25
		Me.cbComboBoxListSorted.Text = "Sort"
		Me.ToolTip1.SetToolTip(Me.cbComboBoxListSorted, "Set to indicate that the list of items should be sorted before displayed, otherwi" & _
				"se left in order enterer ilist values")
		Me.cbComboBoxListSorted.UseVisualStyleBackColor = True
		'
		'cbComboBoxDefaultValue
		'
		Me.cbComboBoxDefaultValue.FormattingEnabled = True
		Me.cbComboBoxDefaultValue.Location = New System.Drawing.Point(156, 126)
		Me.cbComboBoxDefaultValue.Name = "cbComboBoxDefaultValue"
		Me.cbComboBoxDefaultValue.Size = New System.Drawing.Size(221, 21)
		Me.cbComboBoxDefaultValue.TabIndex = 24
		Me.cbComboBoxDefaultValue.Text = "NOT SET"
		Me.ToolTip1.SetToolTip(Me.cbComboBoxDefaultValue, "Optionally, used to select a default value from list")
		'
		'chkComboBoxMandatory
		'
		Me.chkComboBoxMandatory.AutoSize = True
		Me.chkComboBoxMandatory.Location = New System.Drawing.Point(15, 153)
		Me.chkComboBoxMandatory.Name = "chkComboBoxMandatory"
		Me.chkComboBoxMandatory.Size = New System.Drawing.Size(76, 17)
		Me.chkComboBoxMandatory.TabIndex = 22
		Me.chkComboBoxMandatory.Text = "Mandatory"
		Me.ToolTip1.SetToolTip(Me.chkComboBoxMandatory, "Indciates a value in the CSV must be selected before the form is saved")
		Me.chkComboBoxMandatory.UseVisualStyleBackColor = True
		Me.chkComboBoxMandatory.Visible = False
		'
		'tbComboBoxComboList
		'
		Me.tbComboBoxComboList.Location = New System.Drawing.Point(156, 100)
		Me.tbComboBoxComboList.Name = "tbComboBoxComboList"
		Me.tbComboBoxComboList.Size = New System.Drawing.Size(221, 20)
		Me.tbComboBoxComboList.TabIndex = 20
		Me.tbComboBoxComboList.Text = "Overwrite with your own list"
		Me.ToolTip1.SetToolTip(Me.tbComboBoxComboList, "Display of CSV, you can overwrite with your own list.  Optionally each CSV token " & _
				"can be entered within [] to support items with "","" and other characters")
		'
		'tbButtonText
		'
		Me.tbButtonText.Location = New System.Drawing.Point(117, 101)
		Me.tbButtonText.Name = "tbButtonText"
		Me.tbButtonText.Size = New System.Drawing.Size(267, 20)
		Me.tbButtonText.TabIndex = 12
		Me.ToolTip1.SetToolTip(Me.tbButtonText, "Display text for button")
		Me.tbButtonText.Visible = False
		'
		'cbChild
		'
		Me.cbChild.FormattingEnabled = True
		Me.cbChild.Location = New System.Drawing.Point(117, 99)
		Me.cbChild.Name = "cbChild"
		Me.cbChild.Size = New System.Drawing.Size(254, 21)
		Me.cbChild.TabIndex = 10
		Me.ToolTip1.SetToolTip(Me.cbChild, "Select child stereotype for relative package")
		Me.cbChild.Visible = False
		'
		'cbParent
		'
		Me.cbParent.FormattingEnabled = True
		Me.cbParent.Location = New System.Drawing.Point(105, 71)
		Me.cbParent.Name = "cbParent"
		Me.cbParent.Size = New System.Drawing.Size(255, 21)
		Me.cbParent.TabIndex = 9
		Me.ToolTip1.SetToolTip(Me.cbParent, "Select parent stereotype for relative package")
		Me.cbParent.Visible = False
		'
		'cbFormNames
		'
		Me.cbFormNames.FormattingEnabled = True
		Me.cbFormNames.Location = New System.Drawing.Point(105, 72)
		Me.cbFormNames.Name = "cbFormNames"
		Me.cbFormNames.Size = New System.Drawing.Size(267, 21)
		Me.cbFormNames.TabIndex = 7
		Me.ToolTip1.SetToolTip(Me.cbFormNames, "Select form name")
		Me.cbFormNames.Visible = False
		'
		'tbButtonName
		'
		Me.tbButtonName.Location = New System.Drawing.Point(105, 43)
		Me.tbButtonName.Name = "tbButtonName"
		Me.tbButtonName.Size = New System.Drawing.Size(266, 20)
		Me.tbButtonName.TabIndex = 4
		Me.ToolTip1.SetToolTip(Me.tbButtonName, "Name of button")
		'
		'tbScript
		'
		Me.tbScript.AcceptsReturn = True
		Me.tbScript.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
						Or System.Windows.Forms.AnchorStyles.Left) _
						Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.tbScript.Location = New System.Drawing.Point(22, 100)
		Me.tbScript.Multiline = True
		Me.tbScript.Name = "tbScript"
		Me.tbScript.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.tbScript.Size = New System.Drawing.Size(350, 230)
		Me.tbScript.TabIndex = 2
		Me.ToolTip1.SetToolTip(Me.tbScript, "Enter control script - if default library required also set ""include default scr" & _
				"ipt""")
		'
		'cbButtonAction
		'
		Me.cbButtonAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbButtonAction.FormattingEnabled = True
		Me.cbButtonAction.Location = New System.Drawing.Point(105, 15)
		Me.cbButtonAction.Name = "cbButtonAction"
		Me.cbButtonAction.Size = New System.Drawing.Size(266, 21)
		Me.cbButtonAction.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.cbButtonAction, "Select the required button action from list")
		'
		'tbDisplayName
		'
		Me.tbDisplayName.Location = New System.Drawing.Point(143, 47)
		Me.tbDisplayName.Name = "tbDisplayName"
		Me.tbDisplayName.Size = New System.Drawing.Size(225, 20)
		Me.tbDisplayName.TabIndex = 4
		Me.ToolTip1.SetToolTip(Me.tbDisplayName, "Display name for checkbox")
		'
		'cbCheckBoxTaggedValue
		'
		Me.cbCheckBoxTaggedValue.FormattingEnabled = True
		Me.cbCheckBoxTaggedValue.Location = New System.Drawing.Point(143, 17)
		Me.cbCheckBoxTaggedValue.Name = "cbCheckBoxTaggedValue"
		Me.cbCheckBoxTaggedValue.Size = New System.Drawing.Size(225, 21)
		Me.cbCheckBoxTaggedValue.TabIndex = 2
		Me.ToolTip1.SetToolTip(Me.cbCheckBoxTaggedValue, "Select tagged value to be used with check box")
		'
		'cbcCheckBoxDefaultValue
		'
		Me.cbcCheckBoxDefaultValue.AutoSize = True
		Me.cbcCheckBoxDefaultValue.Location = New System.Drawing.Point(19, 79)
		Me.cbcCheckBoxDefaultValue.Name = "cbcCheckBoxDefaultValue"
		Me.cbcCheckBoxDefaultValue.Size = New System.Drawing.Size(140, 17)
		Me.cbcCheckBoxDefaultValue.TabIndex = 1
		Me.cbcCheckBoxDefaultValue.Text = "CheckBox Default State"
		Me.ToolTip1.SetToolTip(Me.cbcCheckBoxDefaultValue, "Set or reset as default state")
		Me.cbcCheckBoxDefaultValue.UseVisualStyleBackColor = True
		'
		'cbArgument
		'
		Me.cbArgument.FormattingEnabled = True
		Me.cbArgument.Location = New System.Drawing.Point(60, 64)
		Me.cbArgument.Name = "cbArgument"
		Me.cbArgument.Size = New System.Drawing.Size(324, 21)
		Me.cbArgument.TabIndex = 4
		Me.ToolTip1.SetToolTip(Me.cbArgument, "Optional argument for link label - not eaForms will add ""?"" to the URL and then " & _
				"add this string")
		'
		'tbLinkURL
		'
		Me.tbLinkURL.Location = New System.Drawing.Point(60, 41)
		Me.tbLinkURL.Multiline = True
		Me.tbLinkURL.Name = "tbLinkURL"
		Me.tbLinkURL.Size = New System.Drawing.Size(324, 20)
		Me.tbLinkURL.TabIndex = 3
		Me.ToolTip1.SetToolTip(Me.tbLinkURL, "URL for link label")
		'
		'tbLinkLabelText
		'
		Me.tbLinkLabelText.Location = New System.Drawing.Point(60, 18)
		Me.tbLinkLabelText.Name = "tbLinkLabelText"
		Me.tbLinkLabelText.Size = New System.Drawing.Size(324, 20)
		Me.tbLinkLabelText.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.tbLinkLabelText, "Text to display with link label")
		'
		'GeometryGroupBox
		'
		Me.GeometryGroupBox.Controls.Add(Me.lbHeight)
		Me.GeometryGroupBox.Controls.Add(Me.tbY)
		Me.GeometryGroupBox.Controls.Add(Me.tbX)
		Me.GeometryGroupBox.Controls.Add(Me.lbXLocation)
		Me.GeometryGroupBox.Controls.Add(Me.lbYLocation)
		Me.GeometryGroupBox.Controls.Add(Me.lbWidth)
		Me.GeometryGroupBox.Controls.Add(Me.tbWidth)
		Me.GeometryGroupBox.Controls.Add(Me.tbHeight)
		Me.GeometryGroupBox.Location = New System.Drawing.Point(12, 132)
		Me.GeometryGroupBox.Name = "GeometryGroupBox"
		Me.GeometryGroupBox.Size = New System.Drawing.Size(310, 72)
		Me.GeometryGroupBox.TabIndex = 50
		Me.GeometryGroupBox.TabStop = False
		Me.GeometryGroupBox.Text = "Geometry"
		'
		'gbRelatedElement
		'
		Me.gbRelatedElement.Controls.Add(Me.cbRCT)
		Me.gbRelatedElement.Controls.Add(Me.cbRCST)
		Me.gbRelatedElement.Controls.Add(Me.lbREName)
		Me.gbRelatedElement.Controls.Add(Me.lbRCST)
		Me.gbRelatedElement.Controls.Add(Me.tbREName)
		Me.gbRelatedElement.Controls.Add(Me.lbRET)
		Me.gbRelatedElement.Controls.Add(Me.cbREST)
		Me.gbRelatedElement.Controls.Add(Me.lbRCT)
		Me.gbRelatedElement.Controls.Add(Me.cbRET)
		Me.gbRelatedElement.Controls.Add(Me.lbREST)
		Me.gbRelatedElement.Enabled = False
		Me.gbRelatedElement.Location = New System.Drawing.Point(331, 230)
		Me.gbRelatedElement.Name = "gbRelatedElement"
		Me.gbRelatedElement.Size = New System.Drawing.Size(384, 151)
		Me.gbRelatedElement.TabIndex = 51
		Me.gbRelatedElement.TabStop = False
		Me.gbRelatedElement.Text = "Related Element"
		Me.gbRelatedElement.Visible = False
		'
		'gbDataSource
		'
		Me.gbDataSource.Controls.Add(Me.tbTargetName)
		Me.gbDataSource.Controls.Add(Me.lbTargetName)
		Me.gbDataSource.Controls.Add(Me.tbRelatedGUID)
		Me.gbDataSource.Controls.Add(Me.lbTarget)
		Me.gbDataSource.Controls.Add(Me.lbTaggedValues)
		Me.gbDataSource.Controls.Add(Me.cbDataSourceTaggedValue)
		Me.gbDataSource.Controls.Add(Me.cbDataSourceValue)
		Me.gbDataSource.Controls.Add(Me.lbSourceOptions)
		Me.gbDataSource.Enabled = False
		Me.gbDataSource.Location = New System.Drawing.Point(7, 605)
		Me.gbDataSource.Name = "gbDataSource"
		Me.gbDataSource.Size = New System.Drawing.Size(384, 123)
		Me.gbDataSource.TabIndex = 52
		Me.gbDataSource.TabStop = False
		Me.gbDataSource.Text = "Element Item Data Source"
		Me.gbDataSource.Visible = False
		'
		'lbTargetName
		'
		Me.lbTargetName.AutoSize = True
		Me.lbTargetName.Location = New System.Drawing.Point(12, 52)
		Me.lbTargetName.Name = "lbTargetName"
		Me.lbTargetName.Size = New System.Drawing.Size(67, 13)
		Me.lbTargetName.TabIndex = 44
		Me.lbTargetName.Text = "Target name"
		Me.lbTargetName.Visible = False
		'
		'lbTarget
		'
		Me.lbTarget.AutoSize = True
		Me.lbTarget.Location = New System.Drawing.Point(12, 80)
		Me.lbTarget.Name = "lbTarget"
		Me.lbTarget.Size = New System.Drawing.Size(38, 13)
		Me.lbTarget.TabIndex = 42
		Me.lbTarget.Text = "Target"
		Me.lbTarget.Visible = False
		'
		'gbCombobox
		'
		Me.gbCombobox.Controls.Add(Me.cbComboBoxListSorted)
		Me.gbCombobox.Controls.Add(Me.cbComboBoxDefaultValue)
		Me.gbCombobox.Controls.Add(Me.lbComboBoxDefaultValue)
		Me.gbCombobox.Controls.Add(Me.chkComboBoxMandatory)
		Me.gbCombobox.Controls.Add(Me.cbComboBoxListSelector)
		Me.gbCombobox.Controls.Add(Me.tbComboBoxComboList)
		Me.gbCombobox.Controls.Add(Me.cbComboBoxTaggedValueName)
		Me.gbCombobox.Controls.Add(Me.cbComboBoxDisplayItem)
		Me.gbCombobox.Controls.Add(Me.lbComboBoxCSV)
		Me.gbCombobox.Controls.Add(Me.lbComboBoxListSelection)
		Me.gbCombobox.Controls.Add(Me.lbComboBoxTaggedValue)
		Me.gbCombobox.Controls.Add(Me.lbComboBoxItemToDisplay)
		Me.gbCombobox.Enabled = False
		Me.gbCombobox.Location = New System.Drawing.Point(742, 12)
		Me.gbCombobox.Name = "gbCombobox"
		Me.gbCombobox.Size = New System.Drawing.Size(387, 187)
		Me.gbCombobox.TabIndex = 58
		Me.gbCombobox.TabStop = False
		Me.gbCombobox.Text = "Combo Box"
		'
		'lbComboBoxDefaultValue
		'
		Me.lbComboBoxDefaultValue.AutoSize = True
		Me.lbComboBoxDefaultValue.Location = New System.Drawing.Point(15, 126)
		Me.lbComboBoxDefaultValue.Name = "lbComboBoxDefaultValue"
		Me.lbComboBoxDefaultValue.Size = New System.Drawing.Size(70, 13)
		Me.lbComboBoxDefaultValue.TabIndex = 23
		Me.lbComboBoxDefaultValue.Text = "Default value"
		'
		'cbComboBoxListSelector
		'
		Me.cbComboBoxListSelector.FormattingEnabled = True
		Me.cbComboBoxListSelector.Location = New System.Drawing.Point(156, 73)
		Me.cbComboBoxListSelector.Name = "cbComboBoxListSelector"
		Me.cbComboBoxListSelector.Size = New System.Drawing.Size(221, 21)
		Me.cbComboBoxListSelector.TabIndex = 21
		Me.cbComboBoxListSelector.Text = "Select predefined combo list for element"
		'
		'cbComboBoxTaggedValueName
		'
		Me.cbComboBoxTaggedValueName.FormattingEnabled = True
		Me.cbComboBoxTaggedValueName.Location = New System.Drawing.Point(156, 45)
		Me.cbComboBoxTaggedValueName.Name = "cbComboBoxTaggedValueName"
		Me.cbComboBoxTaggedValueName.Size = New System.Drawing.Size(221, 21)
		Me.cbComboBoxTaggedValueName.TabIndex = 19
		Me.cbComboBoxTaggedValueName.Text = "Select tagged value if required"
		'
		'cbComboBoxDisplayItem
		'
		Me.cbComboBoxDisplayItem.FormattingEnabled = True
		Me.cbComboBoxDisplayItem.Location = New System.Drawing.Point(156, 16)
		Me.cbComboBoxDisplayItem.Name = "cbComboBoxDisplayItem"
		Me.cbComboBoxDisplayItem.Size = New System.Drawing.Size(221, 21)
		Me.cbComboBoxDisplayItem.TabIndex = 18
		Me.cbComboBoxDisplayItem.Text = "Set item from list below"
		'
		'lbComboBoxCSV
		'
		Me.lbComboBoxCSV.AutoSize = True
		Me.lbComboBoxCSV.Location = New System.Drawing.Point(15, 100)
		Me.lbComboBoxCSV.Name = "lbComboBoxCSV"
		Me.lbComboBoxCSV.Size = New System.Drawing.Size(119, 13)
		Me.lbComboBoxCSV.TabIndex = 17
		Me.lbComboBoxCSV.Text = "Combo list values (CSV)"
		'
		'lbComboBoxListSelection
		'
		Me.lbComboBoxListSelection.AutoSize = True
		Me.lbComboBoxListSelection.Location = New System.Drawing.Point(15, 73)
		Me.lbComboBoxListSelection.Name = "lbComboBoxListSelection"
		Me.lbComboBoxListSelection.Size = New System.Drawing.Size(100, 13)
		Me.lbComboBoxListSelection.TabIndex = 16
		Me.lbComboBoxListSelection.Text = "Combo list selection"
		'
		'lbComboBoxTaggedValue
		'
		Me.lbComboBoxTaggedValue.AutoSize = True
		Me.lbComboBoxTaggedValue.Location = New System.Drawing.Point(15, 45)
		Me.lbComboBoxTaggedValue.Name = "lbComboBoxTaggedValue"
		Me.lbComboBoxTaggedValue.Size = New System.Drawing.Size(139, 13)
		Me.lbComboBoxTaggedValue.TabIndex = 15
		Me.lbComboBoxTaggedValue.Text = "Tagged Value (if applicable)"
		'
		'lbComboBoxItemToDisplay
		'
		Me.lbComboBoxItemToDisplay.AutoSize = True
		Me.lbComboBoxItemToDisplay.Location = New System.Drawing.Point(15, 19)
		Me.lbComboBoxItemToDisplay.Name = "lbComboBoxItemToDisplay"
		Me.lbComboBoxItemToDisplay.Size = New System.Drawing.Size(74, 13)
		Me.lbComboBoxItemToDisplay.TabIndex = 14
		Me.lbComboBoxItemToDisplay.Text = "Item to display"
		'
		'gbLabel
		'
		Me.gbLabel.Controls.Add(Me.ChkBoxMultiline)
		Me.gbLabel.Controls.Add(Me.tbLabelText)
		Me.gbLabel.Controls.Add(Me.lbLabel)
		Me.gbLabel.Enabled = False
		Me.gbLabel.Location = New System.Drawing.Point(328, 5)
		Me.gbLabel.Name = "gbLabel"
		Me.gbLabel.Size = New System.Drawing.Size(384, 85)
		Me.gbLabel.TabIndex = 56
		Me.gbLabel.TabStop = False
		Me.gbLabel.Text = "Label"
		Me.gbLabel.Visible = False
		'
		'tbLabelText
		'
		Me.tbLabelText.Location = New System.Drawing.Point(10, 39)
		Me.tbLabelText.Multiline = True
		Me.tbLabelText.Name = "tbLabelText"
		Me.tbLabelText.Size = New System.Drawing.Size(361, 26)
		Me.tbLabelText.TabIndex = 1
		'
		'lbLabel
		'
		Me.lbLabel.AutoSize = True
		Me.lbLabel.Location = New System.Drawing.Point(7, 19)
		Me.lbLabel.Name = "lbLabel"
		Me.lbLabel.Size = New System.Drawing.Size(57, 13)
		Me.lbLabel.TabIndex = 0
		Me.lbLabel.Text = "Label Text"
		'
		'gbTooltip
		'
		Me.gbTooltip.Controls.Add(Me.rtbToolTip)
		Me.gbTooltip.Location = New System.Drawing.Point(328, 404)
		Me.gbTooltip.Name = "gbTooltip"
		Me.gbTooltip.Size = New System.Drawing.Size(381, 74)
		Me.gbTooltip.TabIndex = 54
		Me.gbTooltip.TabStop = False
		Me.gbTooltip.Text = "Tool Tip"
		'
		'gbGUIDs
		'
		Me.gbGUIDs.Controls.Add(Me.tbControlGUID)
		Me.gbGUIDs.Controls.Add(Me.lbControlGUID)
		Me.gbGUIDs.Location = New System.Drawing.Point(338, 524)
		Me.gbGUIDs.Name = "gbGUIDs"
		Me.gbGUIDs.Size = New System.Drawing.Size(367, 46)
		Me.gbGUIDs.TabIndex = 55
		Me.gbGUIDs.TabStop = False
		Me.gbGUIDs.Text = "GUIDs"
		Me.gbGUIDs.Visible = False
		'
		'gbButton
		'
		Me.gbButton.Controls.Add(Me.lbButtonText)
		Me.gbButton.Controls.Add(Me.tbButtonText)
		Me.gbButton.Controls.Add(Me.lbChild)
		Me.gbButton.Controls.Add(Me.cbChild)
		Me.gbButton.Controls.Add(Me.cbParent)
		Me.gbButton.Controls.Add(Me.lbParent)
		Me.gbButton.Controls.Add(Me.cbFormNames)
		Me.gbButton.Controls.Add(Me.lbDefaultValue)
		Me.gbButton.Controls.Add(Me.tbDefaultValue)
		Me.gbButton.Controls.Add(Me.tbButtonName)
		Me.gbButton.Controls.Add(Me.lbButtonName)
		Me.gbButton.Controls.Add(Me.tbScript)
		Me.gbButton.Controls.Add(Me.cbButtonAction)
		Me.gbButton.Controls.Add(Me.lbBtnAction)
		Me.gbButton.Enabled = False
		Me.gbButton.Location = New System.Drawing.Point(742, 342)
		Me.gbButton.Name = "gbButton"
		Me.gbButton.Size = New System.Drawing.Size(387, 369)
		Me.gbButton.TabIndex = 2
		Me.gbButton.TabStop = False
		Me.gbButton.Text = "Button"
		Me.gbButton.Visible = False
		'
		'lbButtonText
		'
		Me.lbButtonText.AutoSize = True
		Me.lbButtonText.Location = New System.Drawing.Point(19, 73)
		Me.lbButtonText.Name = "lbButtonText"
		Me.lbButtonText.Size = New System.Drawing.Size(58, 13)
		Me.lbButtonText.TabIndex = 13
		Me.lbButtonText.Text = "Button text"
		Me.lbButtonText.Visible = False
		'
		'lbChild
		'
		Me.lbChild.AutoSize = True
		Me.lbChild.Location = New System.Drawing.Point(19, 145)
		Me.lbChild.Name = "lbChild"
		Me.lbChild.Size = New System.Drawing.Size(82, 13)
		Me.lbChild.TabIndex = 11
		Me.lbChild.Text = "Child stereotype"
		Me.lbChild.Visible = False
		'
		'lbParent
		'
		Me.lbParent.AutoSize = True
		Me.lbParent.Location = New System.Drawing.Point(23, 92)
		Me.lbParent.Name = "lbParent"
		Me.lbParent.Size = New System.Drawing.Size(92, 13)
		Me.lbParent.TabIndex = 8
		Me.lbParent.Text = "Parent Stereotype"
		Me.lbParent.Visible = False
		'
		'lbDefaultValue
		'
		Me.lbDefaultValue.AutoSize = True
		Me.lbDefaultValue.Location = New System.Drawing.Point(23, 103)
		Me.lbDefaultValue.Name = "lbDefaultValue"
		Me.lbDefaultValue.Size = New System.Drawing.Size(68, 13)
		Me.lbDefaultValue.TabIndex = 6
		Me.lbDefaultValue.Text = "Target GUID"
		Me.lbDefaultValue.Visible = False
		'
		'tbDefaultValue
		'
		Me.tbDefaultValue.Location = New System.Drawing.Point(105, 73)
		Me.tbDefaultValue.Name = "tbDefaultValue"
		Me.tbDefaultValue.ReadOnly = True
		Me.tbDefaultValue.Size = New System.Drawing.Size(266, 20)
		Me.tbDefaultValue.TabIndex = 5
		Me.tbDefaultValue.Visible = False
		'
		'lbButtonName
		'
		Me.lbButtonName.AutoSize = True
		Me.lbButtonName.Location = New System.Drawing.Point(19, 46)
		Me.lbButtonName.Name = "lbButtonName"
		Me.lbButtonName.Size = New System.Drawing.Size(67, 13)
		Me.lbButtonName.TabIndex = 3
		Me.lbButtonName.Text = "Button name"
		'
		'lbBtnAction
		'
		Me.lbBtnAction.AutoSize = True
		Me.lbBtnAction.Location = New System.Drawing.Point(19, 18)
		Me.lbBtnAction.Name = "lbBtnAction"
		Me.lbBtnAction.Size = New System.Drawing.Size(70, 13)
		Me.lbBtnAction.TabIndex = 0
		Me.lbBtnAction.Text = "Button action"
		'
		'gbCheckBox
		'
		Me.gbCheckBox.Controls.Add(Me.tbDisplayName)
		Me.gbCheckBox.Controls.Add(Me.lbDisplayName)
		Me.gbCheckBox.Controls.Add(Me.cbCheckBoxTaggedValue)
		Me.gbCheckBox.Controls.Add(Me.cbcCheckBoxDefaultValue)
		Me.gbCheckBox.Controls.Add(Me.chkDataSource)
		Me.gbCheckBox.Enabled = False
		Me.gbCheckBox.Location = New System.Drawing.Point(742, 210)
		Me.gbCheckBox.Name = "gbCheckBox"
		Me.gbCheckBox.Size = New System.Drawing.Size(378, 110)
		Me.gbCheckBox.TabIndex = 41
		Me.gbCheckBox.TabStop = False
		Me.gbCheckBox.Text = "Check Box"
		Me.gbCheckBox.Visible = False
		'
		'lbDisplayName
		'
		Me.lbDisplayName.AutoSize = True
		Me.lbDisplayName.Location = New System.Drawing.Point(16, 50)
		Me.lbDisplayName.Name = "lbDisplayName"
		Me.lbDisplayName.Size = New System.Drawing.Size(70, 13)
		Me.lbDisplayName.TabIndex = 3
		Me.lbDisplayName.Text = "Display name"
		'
		'chkDataSource
		'
		Me.chkDataSource.AutoSize = True
		Me.chkDataSource.Location = New System.Drawing.Point(16, 20)
		Me.chkDataSource.Name = "chkDataSource"
		Me.chkDataSource.Size = New System.Drawing.Size(65, 13)
		Me.chkDataSource.TabIndex = 0
		Me.chkDataSource.Text = "Data source"
		'
		'gbListView
		'
		Me.gbListView.Controls.Add(Me.lbListView)
		Me.gbListView.Controls.Add(Me.cbListView)
		Me.gbListView.Controls.Add(Me.lbListViewSelectStereotypes)
		Me.gbListView.Controls.Add(Me.lbListViewSelectContentSource)
		Me.gbListView.Enabled = False
		Me.gbListView.Location = New System.Drawing.Point(328, 62)
		Me.gbListView.Name = "gbListView"
		Me.gbListView.Size = New System.Drawing.Size(377, 160)
		Me.gbListView.TabIndex = 57
		Me.gbListView.TabStop = False
		Me.gbListView.Text = "ListView"
		Me.gbListView.Visible = False
		'
		'lbListView
		'
		Me.lbListView.FormattingEnabled = True
		Me.lbListView.Location = New System.Drawing.Point(135, 48)
		Me.lbListView.Name = "lbListView"
		Me.lbListView.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
		Me.lbListView.Size = New System.Drawing.Size(233, 95)
		Me.lbListView.TabIndex = 3
		'
		'cbListView
		'
		Me.cbListView.FormattingEnabled = True
		Me.cbListView.Location = New System.Drawing.Point(133, 19)
		Me.cbListView.Name = "cbListView"
		Me.cbListView.Size = New System.Drawing.Size(233, 21)
		Me.cbListView.TabIndex = 2
		'
		'lbListViewSelectStereotypes
		'
		Me.lbListViewSelectStereotypes.AutoSize = True
		Me.lbListViewSelectStereotypes.Location = New System.Drawing.Point(16, 54)
		Me.lbListViewSelectStereotypes.Name = "lbListViewSelectStereotypes"
		Me.lbListViewSelectStereotypes.Size = New System.Drawing.Size(94, 13)
		Me.lbListViewSelectStereotypes.TabIndex = 1
		Me.lbListViewSelectStereotypes.Text = "Select stereotypes"
		'
		'lbListViewSelectContentSource
		'
		Me.lbListViewSelectContentSource.AutoSize = True
		Me.lbListViewSelectContentSource.Location = New System.Drawing.Point(16, 19)
		Me.lbListViewSelectContentSource.Name = "lbListViewSelectContentSource"
		Me.lbListViewSelectContentSource.Size = New System.Drawing.Size(111, 13)
		Me.lbListViewSelectContentSource.TabIndex = 0
		Me.lbListViewSelectContentSource.Text = "Select content source"
		'
		'gbLinkLabel
		'
		Me.gbLinkLabel.Controls.Add(Me.Label3)
		Me.gbLinkLabel.Controls.Add(Me.cbArgument)
		Me.gbLinkLabel.Controls.Add(Me.tbLinkURL)
		Me.gbLinkLabel.Controls.Add(Me.lbllURL)
		Me.gbLinkLabel.Controls.Add(Me.tbLinkLabelText)
		Me.gbLinkLabel.Controls.Add(Me.lbllText)
		Me.gbLinkLabel.Location = New System.Drawing.Point(847, 730)
		Me.gbLinkLabel.Name = "gbLinkLabel"
		Me.gbLinkLabel.Size = New System.Drawing.Size(400, 104)
		Me.gbLinkLabel.TabIndex = 48
		Me.gbLinkLabel.TabStop = False
		Me.gbLinkLabel.Text = "Link label"
		Me.gbLinkLabel.Visible = False
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(9, 67)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(27, 13)
		Me.Label3.TabIndex = 5
		Me.Label3.Text = "Opt."
		'
		'lbllURL
		'
		Me.lbllURL.AutoSize = True
		Me.lbllURL.Location = New System.Drawing.Point(7, 46)
		Me.lbllURL.Name = "lbllURL"
		Me.lbllURL.Size = New System.Drawing.Size(29, 13)
		Me.lbllURL.TabIndex = 2
		Me.lbllURL.Text = "URL"
		'
		'lbllText
		'
		Me.lbllText.AutoSize = True
		Me.lbllText.Location = New System.Drawing.Point(7, 21)
		Me.lbllText.Name = "lbllText"
		Me.lbllText.Size = New System.Drawing.Size(47, 13)
		Me.lbllText.TabIndex = 0
		Me.lbllText.Text = "Link text"
		'
		'btEditDataGrid
		'
		Me.btEditDataGrid.Location = New System.Drawing.Point(328, 482)
		Me.btEditDataGrid.Name = "btEditDataGrid"
		Me.btEditDataGrid.Size = New System.Drawing.Size(165, 23)
		Me.btEditDataGrid.TabIndex = 59
		Me.btEditDataGrid.Text = "Edit datagrid properties"
		Me.btEditDataGrid.UseVisualStyleBackColor = True
		Me.btEditDataGrid.Visible = False
		'
		'tbDataGrid
		'
		Me.tbDataGrid.Location = New System.Drawing.Point(456, 730)
		Me.tbDataGrid.Multiline = True
		Me.tbDataGrid.Name = "tbDataGrid"
		Me.tbDataGrid.ReadOnly = True
		Me.tbDataGrid.Size = New System.Drawing.Size(372, 93)
		Me.tbDataGrid.TabIndex = 60
		Me.tbDataGrid.Text = resources.GetString("tbDataGrid.Text")
		Me.tbDataGrid.Visible = False
		'
		'NOTE
		'
		Me.NOTE.AutoSize = True
		Me.NOTE.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.NOTE.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.NOTE.ForeColor = System.Drawing.Color.DarkRed
		Me.NOTE.Location = New System.Drawing.Point(58, 762)
		Me.NOTE.Name = "NOTE"
		Me.NOTE.Size = New System.Drawing.Size(206, 20)
		Me.NOTE.TabIndex = 61
		Me.NOTE.Text = "Set size to 750, 900 on load"
		Me.NOTE.Visible = False
		'
		'frmEditControlDefinition
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btClose
		Me.ClientSize = New System.Drawing.Size(884, 861)
		Me.Controls.Add(Me.NOTE)
		Me.Controls.Add(Me.gbLinkLabel)
		Me.Controls.Add(Me.gbCombobox)
		Me.Controls.Add(Me.tbDataGrid)
		Me.Controls.Add(Me.chkDataSourceApplyStereotype)
		Me.Controls.Add(Me.btEditDataGrid)
		Me.Controls.Add(Me.gbCheckBox)
		Me.Controls.Add(Me.gbButton)
		Me.Controls.Add(Me.gbListView)
		Me.Controls.Add(Me.gbDataSource)
		Me.Controls.Add(Me.lbEnabled)
		Me.Controls.Add(Me.cbEnabled)
		Me.Controls.Add(Me.gbRelatedElement)
		Me.Controls.Add(Me.gbLabel)
		Me.Controls.Add(Me.gbGUIDs)
		Me.Controls.Add(Me.lbAutosize)
		Me.Controls.Add(Me.cbAutosize)
		Me.Controls.Add(Me.gbTooltip)
		Me.Controls.Add(Me.lbReadOnly)
		Me.Controls.Add(Me.lbAllowDrop)
		Me.Controls.Add(Me.cbAllowDrop)
		Me.Controls.Add(Me.GeometryGroupBox)
		Me.Controls.Add(Me.cbReadOnly)
		Me.Controls.Add(Me.Attributes)
		Me.Controls.Add(Me.Appearance)
		Me.Controls.Add(Me.Description)
		Me.Controls.Add(Me.llControlDefinitions)
		Me.Controls.Add(Me.btUpdate)
		Me.Controls.Add(Me.btClose)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximumSize = New System.Drawing.Size(1250, 1249)
		Me.MinimumSize = New System.Drawing.Size(850, 650)
		Me.Name = "frmEditControlDefinition"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Control Definition"
		Me.ToolTip1.SetToolTip(Me, "Control Definition Editor")
		Me.Description.ResumeLayout(False)
		Me.Description.PerformLayout()
		Me.Appearance.ResumeLayout(False)
		Me.Appearance.PerformLayout()
		Me.gbDataValues.ResumeLayout(False)
		Me.gbDataValues.PerformLayout()
		Me.Attributes.ResumeLayout(False)
		Me.Attributes.PerformLayout()
		Me.GeometryGroupBox.ResumeLayout(False)
		Me.GeometryGroupBox.PerformLayout()
		Me.gbRelatedElement.ResumeLayout(False)
		Me.gbRelatedElement.PerformLayout()
		Me.gbDataSource.ResumeLayout(False)
		Me.gbDataSource.PerformLayout()
		Me.gbCombobox.ResumeLayout(False)
		Me.gbCombobox.PerformLayout()
		Me.gbLabel.ResumeLayout(False)
		Me.gbLabel.PerformLayout()
		Me.gbTooltip.ResumeLayout(False)
		Me.gbGUIDs.ResumeLayout(False)
		Me.gbGUIDs.PerformLayout()
		Me.gbButton.ResumeLayout(False)
		Me.gbButton.PerformLayout()
		Me.gbCheckBox.ResumeLayout(False)
		Me.gbCheckBox.PerformLayout()
		Me.gbListView.ResumeLayout(False)
		Me.gbListView.PerformLayout()
		Me.gbLinkLabel.ResumeLayout(False)
		Me.gbLinkLabel.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
End Class
