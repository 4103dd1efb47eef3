<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetComboBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetComboBox))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cbDisplayItem = New System.Windows.Forms.ComboBox
        Me.btCancel = New System.Windows.Forms.Button
        Me.btAdd = New System.Windows.Forms.Button
        Me.llComboBox = New System.Windows.Forms.LinkLabel
        Me.cbTaggedValueName = New System.Windows.Forms.ComboBox
        Me.tbComboList = New System.Windows.Forms.TextBox
        Me.cbListSelector = New System.Windows.Forms.ComboBox
        Me.chkMandatory = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cbDefault = New System.Windows.Forms.ComboBox
        Me.cbSorted = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Item to display"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(139, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Tagged Value (if applicable)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Combo list selection"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(119, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Combo list values (CSV)"
        '
        'cbDisplayItem
        '
        Me.cbDisplayItem.FormattingEnabled = True
        Me.cbDisplayItem.Location = New System.Drawing.Point(160, 6)
        Me.cbDisplayItem.Name = "cbDisplayItem"
        Me.cbDisplayItem.Size = New System.Drawing.Size(221, 21)
        Me.cbDisplayItem.TabIndex = 4
        Me.cbDisplayItem.Text = "Set item from list below"
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(227, 143)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 5
        Me.btCancel.Text = "Cancel"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'btAdd
        '
        Me.btAdd.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btAdd.Location = New System.Drawing.Point(308, 143)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(75, 23)
        Me.btAdd.TabIndex = 6
        Me.btAdd.Text = "Save"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'llComboBox
        '
        Me.llComboBox.AutoSize = True
        Me.llComboBox.Location = New System.Drawing.Point(13, 169)
        Me.llComboBox.Name = "llComboBox"
        Me.llComboBox.Size = New System.Drawing.Size(150, 13)
        Me.llComboBox.TabIndex = 7
        Me.llComboBox.TabStop = True
        Me.llComboBox.Text = "more on Combo Box settings..."
        '
        'cbTaggedValueName
        '
        Me.cbTaggedValueName.FormattingEnabled = True
        Me.cbTaggedValueName.Location = New System.Drawing.Point(160, 35)
        Me.cbTaggedValueName.Name = "cbTaggedValueName"
        Me.cbTaggedValueName.Size = New System.Drawing.Size(221, 21)
        Me.cbTaggedValueName.TabIndex = 8
        Me.cbTaggedValueName.Text = "Select tagged value if required"
        '
        'tbComboList
        '
        Me.tbComboList.Location = New System.Drawing.Point(160, 90)
        Me.tbComboList.Name = "tbComboList"
        Me.tbComboList.Size = New System.Drawing.Size(221, 20)
        Me.tbComboList.TabIndex = 9
        Me.tbComboList.Text = "Write your own list as CSV"
        '
        'cbListSelector
        '
        Me.cbListSelector.FormattingEnabled = True
        Me.cbListSelector.Location = New System.Drawing.Point(160, 63)
        Me.cbListSelector.Name = "cbListSelector"
        Me.cbListSelector.Size = New System.Drawing.Size(221, 21)
        Me.cbListSelector.TabIndex = 10
        Me.cbListSelector.Text = "Select predefined combo list for element"
        '
        'chkMandatory
        '
        Me.chkMandatory.AutoSize = True
        Me.chkMandatory.Location = New System.Drawing.Point(13, 143)
        Me.chkMandatory.Name = "chkMandatory"
        Me.chkMandatory.Size = New System.Drawing.Size(76, 17)
        Me.chkMandatory.TabIndex = 11
        Me.chkMandatory.Text = "Mandatory"
        Me.chkMandatory.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 116)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Default value"
        '
        'cbDefault
        '
        Me.cbDefault.FormattingEnabled = True
        Me.cbDefault.Location = New System.Drawing.Point(160, 116)
        Me.cbDefault.Name = "cbDefault"
        Me.cbDefault.Size = New System.Drawing.Size(221, 21)
        Me.cbDefault.TabIndex = 13
        Me.cbDefault.Text = "NOT SET"
        '
        'cbSorted
        '
        Me.cbSorted.AutoSize = True
        Me.cbSorted.Location = New System.Drawing.Point(104, 143)
        Me.cbSorted.Name = "cbSorted"
        Me.cbSorted.Size = New System.Drawing.Size(45, 17)
        Me.cbSorted.TabIndex = 14
        Me.cbSorted.Text = "Sort"
        Me.cbSorted.UseVisualStyleBackColor = True
        '
        'frmSetComboBox
        '
        Me.AcceptButton = Me.btAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(394, 191)
        Me.Controls.Add(Me.cbSorted)
        Me.Controls.Add(Me.cbDefault)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.chkMandatory)
        Me.Controls.Add(Me.cbListSelector)
        Me.Controls.Add(Me.tbComboList)
        Me.Controls.Add(Me.cbTaggedValueName)
        Me.Controls.Add(Me.llComboBox)
        Me.Controls.Add(Me.btAdd)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.cbDisplayItem)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(410, 230)
        Me.MinimumSize = New System.Drawing.Size(410, 230)
        Me.Name = "frmSetComboBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ComboBox settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbDisplayItem As System.Windows.Forms.ComboBox
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents llComboBox As System.Windows.Forms.LinkLabel
    Friend WithEvents cbTaggedValueName As System.Windows.Forms.ComboBox
    Friend WithEvents tbComboList As System.Windows.Forms.TextBox
    Friend WithEvents cbListSelector As System.Windows.Forms.ComboBox
    Friend WithEvents chkMandatory As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbDefault As System.Windows.Forms.ComboBox
    Friend WithEvents cbSorted As System.Windows.Forms.CheckBox

End Class
