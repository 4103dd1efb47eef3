<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicenceInformation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicenceInformation))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Help_Button = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TBKey = New System.Windows.Forms.TextBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tpKeyManagement = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btClear = New System.Windows.Forms.Button()
        Me.btValidateKey = New System.Windows.Forms.Button()
        Me.gbGeneratePassword = New System.Windows.Forms.GroupBox()
        Me.btGenerateRTPassword = New System.Windows.Forms.Button()
        Me.tbGenerateRTPassword = New System.Windows.Forms.TextBox()
        Me.btRTPW2Clipboard = New System.Windows.Forms.Button()
        Me.gbImportPassword = New System.Windows.Forms.GroupBox()
        Me.btClearPWList = New System.Windows.Forms.Button()
        Me.btImportRTPassword = New System.Windows.Forms.Button()
        Me.tbImportText = New System.Windows.Forms.TextBox()
        Me.tbImportRTPassword = New System.Windows.Forms.TextBox()
        Me.tpCurrentLicence = New System.Windows.Forms.TabPage()
        Me.pbLicenceImage = New System.Windows.Forms.PictureBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.btCopyToClipboard = New System.Windows.Forms.Button()
        Me.lblCryptoKey = New System.Windows.Forms.Label()
        Me.lblEvalMaxDays = New System.Windows.Forms.Label()
        Me.lblEval3 = New System.Windows.Forms.Label()
        Me.lblEvalCurrentDaysUsed = New System.Windows.Forms.Label()
        Me.lblEval2 = New System.Windows.Forms.Label()
        Me.lblProfOrCorp = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblEvalStatusHeading = New System.Windows.Forms.Label()
        Me.lblEval1 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.LbllicenceType = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LbllicencedTo = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tcLicencing = New System.Windows.Forms.TabControl()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tpKeyManagement.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbGeneratePassword.SuspendLayout()
        Me.gbImportPassword.SuspendLayout()
        Me.tpCurrentLicence.SuspendLayout()
        CType(Me.pbLicenceImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcLicencing.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 97.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Help_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(245, 536)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(331, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(124, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(102, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(249, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'Help_Button
        '
        Me.Help_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Help_Button.Location = New System.Drawing.Point(39, 3)
        Me.Help_Button.Name = "Help_Button"
        Me.Help_Button.Size = New System.Drawing.Size(75, 23)
        Me.Help_Button.TabIndex = 7
        Me.Help_Button.Text = "Help"
        Me.Help_Button.UseVisualStyleBackColor = True
        '
        'TBKey
        '
        Me.TBKey.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TBKey.Location = New System.Drawing.Point(144, 16)
        Me.TBKey.Multiline = True
        Me.TBKey.Name = "TBKey"
        Me.TBKey.Size = New System.Drawing.Size(373, 116)
        Me.TBKey.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.TBKey, "This will either have been emailed to you when you bought eaDocX, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "or provided by your eaForms Administrator" & _
        "")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "multipleKey32")
        Me.ImageList1.Images.SetKeyName(1, "singleKey")
        Me.ImageList1.Images.SetKeyName(2, "singleKeyGrey")
        '
        'tpKeyManagement
        '
        Me.tpKeyManagement.Controls.Add(Me.GroupBox1)
        Me.tpKeyManagement.Controls.Add(Me.gbGeneratePassword)
        Me.tpKeyManagement.Controls.Add(Me.gbImportPassword)
        Me.tpKeyManagement.Location = New System.Drawing.Point(4, 22)
        Me.tpKeyManagement.Name = "tpKeyManagement"
        Me.tpKeyManagement.Padding = New System.Windows.Forms.Padding(3)
        Me.tpKeyManagement.Size = New System.Drawing.Size(559, 490)
        Me.tpKeyManagement.TabIndex = 1
        Me.tpKeyManagement.Text = "Key management"
        Me.tpKeyManagement.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btClear)
        Me.GroupBox1.Controls.Add(Me.btValidateKey)
        Me.GroupBox1.Controls.Add(Me.TBKey)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(533, 150)
        Me.GroupBox1.TabIndex = 52
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Enter Licence Key"
        '
        'btClear
        '
        Me.btClear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btClear.Location = New System.Drawing.Point(6, 28)
        Me.btClear.Name = "btClear"
        Me.btClear.Size = New System.Drawing.Size(75, 23)
        Me.btClear.TabIndex = 9
        Me.btClear.Text = "Clear"
        Me.btClear.UseVisualStyleBackColor = True
        '
        'btValidateKey
        '
        Me.btValidateKey.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btValidateKey.Location = New System.Drawing.Point(6, 71)
        Me.btValidateKey.Name = "btValidateKey"
        Me.btValidateKey.Size = New System.Drawing.Size(114, 36)
        Me.btValidateKey.TabIndex = 4
        Me.btValidateKey.Text = "Validate this key"
        Me.btValidateKey.UseVisualStyleBackColor = True
        '
        'gbGeneratePassword
        '
        Me.gbGeneratePassword.Controls.Add(Me.btGenerateRTPassword)
        Me.gbGeneratePassword.Controls.Add(Me.tbGenerateRTPassword)
        Me.gbGeneratePassword.Controls.Add(Me.btRTPW2Clipboard)
        Me.gbGeneratePassword.Location = New System.Drawing.Point(12, 318)
        Me.gbGeneratePassword.Name = "gbGeneratePassword"
        Me.gbGeneratePassword.Size = New System.Drawing.Size(533, 150)
        Me.gbGeneratePassword.TabIndex = 51
        Me.gbGeneratePassword.TabStop = False
        Me.gbGeneratePassword.Text = "Generate run time password"
        Me.gbGeneratePassword.Visible = False
        '
        'btGenerateRTPassword
        '
        Me.btGenerateRTPassword.Location = New System.Drawing.Point(6, 22)
        Me.btGenerateRTPassword.Name = "btGenerateRTPassword"
        Me.btGenerateRTPassword.Size = New System.Drawing.Size(176, 23)
        Me.btGenerateRTPassword.TabIndex = 45
        Me.btGenerateRTPassword.Text = "Generate Run Time Password"
        Me.btGenerateRTPassword.UseVisualStyleBackColor = True
        '
        'tbGenerateRTPassword
        '
        Me.tbGenerateRTPassword.Location = New System.Drawing.Point(217, 22)
        Me.tbGenerateRTPassword.Multiline = True
        Me.tbGenerateRTPassword.Name = "tbGenerateRTPassword"
        Me.tbGenerateRTPassword.ReadOnly = True
        Me.tbGenerateRTPassword.Size = New System.Drawing.Size(303, 95)
        Me.tbGenerateRTPassword.TabIndex = 43
        '
        'btRTPW2Clipboard
        '
        Me.btRTPW2Clipboard.Location = New System.Drawing.Point(6, 62)
        Me.btRTPW2Clipboard.Name = "btRTPW2Clipboard"
        Me.btRTPW2Clipboard.Size = New System.Drawing.Size(176, 55)
        Me.btRTPW2Clipboard.TabIndex = 49
        Me.btRTPW2Clipboard.Text = "Copy generated run time password to clipboard"
        Me.btRTPW2Clipboard.UseVisualStyleBackColor = True
        '
        'gbImportPassword
        '
        Me.gbImportPassword.Controls.Add(Me.btClearPWList)
        Me.gbImportPassword.Controls.Add(Me.btImportRTPassword)
        Me.gbImportPassword.Controls.Add(Me.tbImportText)
        Me.gbImportPassword.Controls.Add(Me.tbImportRTPassword)
        Me.gbImportPassword.Location = New System.Drawing.Point(12, 162)
        Me.gbImportPassword.Name = "gbImportPassword"
        Me.gbImportPassword.Size = New System.Drawing.Size(533, 150)
        Me.gbImportPassword.TabIndex = 50
        Me.gbImportPassword.TabStop = False
        Me.gbImportPassword.Text = "Import password"
        '
        'btClearPWList
        '
        Me.btClearPWList.Location = New System.Drawing.Point(7, 118)
        Me.btClearPWList.Name = "btClearPWList"
        Me.btClearPWList.Size = New System.Drawing.Size(175, 26)
        Me.btClearPWList.TabIndex = 49
        Me.btClearPWList.Text = "Clear password list"
        Me.btClearPWList.UseVisualStyleBackColor = True
        '
        'btImportRTPassword
        '
        Me.btImportRTPassword.Location = New System.Drawing.Point(6, 88)
        Me.btImportRTPassword.Name = "btImportRTPassword"
        Me.btImportRTPassword.Size = New System.Drawing.Size(176, 23)
        Me.btImportRTPassword.TabIndex = 46
        Me.btImportRTPassword.Text = "Import Run Time Password"
        Me.btImportRTPassword.UseVisualStyleBackColor = True
        '
        'tbImportText
        '
        Me.tbImportText.BackColor = System.Drawing.SystemColors.Window
        Me.tbImportText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbImportText.Location = New System.Drawing.Point(6, 19)
        Me.tbImportText.Multiline = True
        Me.tbImportText.Name = "tbImportText"
        Me.tbImportText.ReadOnly = True
        Me.tbImportText.Size = New System.Drawing.Size(201, 55)
        Me.tbImportText.TabIndex = 48
        Me.tbImportText.Text = "To use the same run time password across an organisation import the ""Master passw" & _
            "ord"" which will be used for future form generation"
        '
        'tbImportRTPassword
        '
        Me.tbImportRTPassword.Location = New System.Drawing.Point(217, 16)
        Me.tbImportRTPassword.Multiline = True
        Me.tbImportRTPassword.Name = "tbImportRTPassword"
        Me.tbImportRTPassword.Size = New System.Drawing.Size(303, 119)
        Me.tbImportRTPassword.TabIndex = 44
        '
        'tpCurrentLicence
        '
        Me.tpCurrentLicence.Controls.Add(Me.pbLicenceImage)
        Me.tpCurrentLicence.Controls.Add(Me.lblWarning)
        Me.tpCurrentLicence.Controls.Add(Me.btCopyToClipboard)
        Me.tpCurrentLicence.Controls.Add(Me.lblCryptoKey)
        Me.tpCurrentLicence.Controls.Add(Me.lblEvalMaxDays)
        Me.tpCurrentLicence.Controls.Add(Me.lblEval3)
        Me.tpCurrentLicence.Controls.Add(Me.lblEvalCurrentDaysUsed)
        Me.tpCurrentLicence.Controls.Add(Me.lblEval2)
        Me.tpCurrentLicence.Controls.Add(Me.lblProfOrCorp)
        Me.tpCurrentLicence.Controls.Add(Me.Label2)
        Me.tpCurrentLicence.Controls.Add(Me.lblEvalStatusHeading)
        Me.tpCurrentLicence.Controls.Add(Me.lblEval1)
        Me.tpCurrentLicence.Controls.Add(Me.Label37)
        Me.tpCurrentLicence.Controls.Add(Me.LbllicenceType)
        Me.tpCurrentLicence.Controls.Add(Me.Label3)
        Me.tpCurrentLicence.Controls.Add(Me.Label1)
        Me.tpCurrentLicence.Controls.Add(Me.LbllicencedTo)
        Me.tpCurrentLicence.Controls.Add(Me.Label5)
        Me.tpCurrentLicence.Location = New System.Drawing.Point(4, 22)
        Me.tpCurrentLicence.Name = "tpCurrentLicence"
        Me.tpCurrentLicence.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCurrentLicence.Size = New System.Drawing.Size(559, 490)
        Me.tpCurrentLicence.TabIndex = 0
        Me.tpCurrentLicence.Text = "Current Licence "
        Me.tpCurrentLicence.UseVisualStyleBackColor = True
        '
        'pbLicenceImage
        '
        Me.pbLicenceImage.Location = New System.Drawing.Point(8, 7)
        Me.pbLicenceImage.Name = "pbLicenceImage"
        Me.pbLicenceImage.Size = New System.Drawing.Size(38, 34)
        Me.pbLicenceImage.TabIndex = 38
        Me.pbLicenceImage.TabStop = False
        '
        'lblWarning
        '
        Me.lblWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(34, 370)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(509, 114)
        Me.lblWarning.TabIndex = 37
        '
        'btCopyToClipboard
        '
        Me.btCopyToClipboard.Location = New System.Drawing.Point(432, 319)
        Me.btCopyToClipboard.Name = "btCopyToClipboard"
        Me.btCopyToClipboard.Size = New System.Drawing.Size(111, 23)
        Me.btCopyToClipboard.TabIndex = 35
        Me.btCopyToClipboard.Text = "Copy to Clipboard"
        Me.btCopyToClipboard.UseVisualStyleBackColor = True
        '
        'lblCryptoKey
        '
        Me.lblCryptoKey.Location = New System.Drawing.Point(51, 197)
        Me.lblCryptoKey.Name = "lblCryptoKey"
        Me.lblCryptoKey.Size = New System.Drawing.Size(326, 145)
        Me.lblCryptoKey.TabIndex = 34
        Me.lblCryptoKey.Text = "none"
        '
        'lblEvalMaxDays
        '
        Me.lblEvalMaxDays.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblEvalMaxDays.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEvalMaxDays.Location = New System.Drawing.Point(355, 324)
        Me.lblEvalMaxDays.Name = "lblEvalMaxDays"
        Me.lblEvalMaxDays.Size = New System.Drawing.Size(26, 13)
        Me.lblEvalMaxDays.TabIndex = 2
        '
        'lblEval3
        '
        Me.lblEval3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEval3.AutoSize = True
        Me.lblEval3.Location = New System.Drawing.Point(388, 399)
        Me.lblEval3.Name = "lblEval3"
        Me.lblEval3.Size = New System.Drawing.Size(29, 13)
        Me.lblEval3.TabIndex = 3
        Me.lblEval3.Text = "days"
        Me.lblEval3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblEvalCurrentDaysUsed
        '
        Me.lblEvalCurrentDaysUsed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblEvalCurrentDaysUsed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEvalCurrentDaysUsed.Location = New System.Drawing.Point(131, 324)
        Me.lblEvalCurrentDaysUsed.Name = "lblEvalCurrentDaysUsed"
        Me.lblEvalCurrentDaysUsed.Size = New System.Drawing.Size(36, 13)
        Me.lblEvalCurrentDaysUsed.TabIndex = 2
        '
        'lblEval2
        '
        Me.lblEval2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEval2.AutoSize = True
        Me.lblEval2.Location = New System.Drawing.Point(173, 399)
        Me.lblEval2.Name = "lblEval2"
        Me.lblEval2.Size = New System.Drawing.Size(176, 13)
        Me.lblEval2.TabIndex = 3
        Me.lblEval2.Text = "days, out of an evaluation period of "
        Me.lblEval2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblProfOrCorp
        '
        Me.lblProfOrCorp.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblProfOrCorp.AutoSize = True
        Me.lblProfOrCorp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblProfOrCorp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProfOrCorp.Location = New System.Drawing.Point(149, 52)
        Me.lblProfOrCorp.Name = "lblProfOrCorp"
        Me.lblProfOrCorp.Size = New System.Drawing.Size(126, 13)
        Me.lblProfOrCorp.TabIndex = 2
        Me.lblProfOrCorp.Text = "Designer or Run time"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(54, 172)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(495, 20)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Licence key"
        '
        'lblEvalStatusHeading
        '
        Me.lblEvalStatusHeading.BackColor = System.Drawing.Color.PaleTurquoise
        Me.lblEvalStatusHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvalStatusHeading.Location = New System.Drawing.Point(54, 350)
        Me.lblEvalStatusHeading.Name = "lblEvalStatusHeading"
        Me.lblEvalStatusHeading.Size = New System.Drawing.Size(495, 20)
        Me.lblEvalStatusHeading.TabIndex = 33
        Me.lblEvalStatusHeading.Text = "Evaluation licence status"
        '
        'lblEval1
        '
        Me.lblEval1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEval1.AutoSize = True
        Me.lblEval1.Location = New System.Drawing.Point(51, 399)
        Me.lblEval1.Name = "lblEval1"
        Me.lblEval1.Size = New System.Drawing.Size(77, 13)
        Me.lblEval1.TabIndex = 3
        Me.lblEval1.Text = "Currently used "
        Me.lblEval1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(51, 21)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(495, 20)
        Me.Label37.TabIndex = 33
        Me.Label37.Text = "Current licence details"
        '
        'LbllicenceType
        '
        Me.LbllicenceType.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LbllicenceType.AutoSize = True
        Me.LbllicenceType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LbllicenceType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbllicenceType.Location = New System.Drawing.Point(149, 78)
        Me.LbllicenceType.Name = "LbllicenceType"
        Me.LbllicenceType.Size = New System.Drawing.Size(35, 13)
        Me.LbllicenceType.TabIndex = 2
        Me.LbllicenceType.Text = "none"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(51, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Product"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(51, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Type of licence"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LbllicencedTo
        '
        Me.LbllicencedTo.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LbllicencedTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LbllicencedTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbllicencedTo.Location = New System.Drawing.Point(149, 105)
        Me.LbllicencedTo.Name = "LbllicencedTo"
        Me.LbllicencedTo.Size = New System.Drawing.Size(396, 57)
        Me.LbllicencedTo.TabIndex = 2
        Me.LbllicencedTo.Text = "none"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(51, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "User details"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tcLicencing
        '
        Me.tcLicencing.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tcLicencing.Controls.Add(Me.tpCurrentLicence)
        Me.tcLicencing.Controls.Add(Me.tpKeyManagement)
        Me.tcLicencing.Location = New System.Drawing.Point(12, 12)
        Me.tcLicencing.Name = "tcLicencing"
        Me.tcLicencing.SelectedIndex = 0
        Me.tcLicencing.Size = New System.Drawing.Size(567, 516)
        Me.tcLicencing.TabIndex = 16
        '
        'frmLicenceInformation
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(588, 577)
        Me.Controls.Add(Me.tcLicencing)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(574, 342)
        Me.Name = "frmLicenceInformation"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "1030"
        Me.Text = "eaForms Licence Information"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.tpKeyManagement.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbGeneratePassword.ResumeLayout(False)
        Me.gbGeneratePassword.PerformLayout()
        Me.gbImportPassword.ResumeLayout(False)
        Me.gbImportPassword.PerformLayout()
        Me.tpCurrentLicence.ResumeLayout(False)
        Me.tpCurrentLicence.PerformLayout()
        CType(Me.pbLicenceImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcLicencing.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Help_Button As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents tpKeyManagement As System.Windows.Forms.TabPage
    Friend WithEvents btValidateKey As System.Windows.Forms.Button
    Friend WithEvents TBKey As System.Windows.Forms.TextBox
    Friend WithEvents btClear As System.Windows.Forms.Button
    Friend WithEvents tpCurrentLicence As System.Windows.Forms.TabPage
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents btCopyToClipboard As System.Windows.Forms.Button
    Friend WithEvents lblCryptoKey As System.Windows.Forms.Label
    Friend WithEvents lblEvalMaxDays As System.Windows.Forms.Label
    Friend WithEvents lblEval3 As System.Windows.Forms.Label
    Friend WithEvents lblEvalCurrentDaysUsed As System.Windows.Forms.Label
    Friend WithEvents lblEval2 As System.Windows.Forms.Label
    Friend WithEvents lblProfOrCorp As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblEvalStatusHeading As System.Windows.Forms.Label
    Friend WithEvents lblEval1 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LbllicencedTo As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tcLicencing As System.Windows.Forms.TabControl
    Friend WithEvents pbLicenceImage As System.Windows.Forms.PictureBox
    Friend WithEvents tbImportText As System.Windows.Forms.TextBox
    Friend WithEvents btImportRTPassword As System.Windows.Forms.Button
    Friend WithEvents btGenerateRTPassword As System.Windows.Forms.Button
    Friend WithEvents tbImportRTPassword As System.Windows.Forms.TextBox
    Friend WithEvents tbGenerateRTPassword As System.Windows.Forms.TextBox
    Friend WithEvents btRTPW2Clipboard As System.Windows.Forms.Button
    Friend WithEvents LbllicenceType As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents gbGeneratePassword As System.Windows.Forms.GroupBox
    Friend WithEvents gbImportPassword As System.Windows.Forms.GroupBox
    Friend WithEvents btClearPWList As System.Windows.Forms.Button

End Class
