<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTargetForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTargetForm))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbTargetForm = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.tbFormName = New System.Windows.Forms.TextBox
        Me.tbFormType = New System.Windows.Forms.TextBox
        Me.tbFormMDG = New System.Windows.Forms.TextBox
        Me.tbElementType = New System.Windows.Forms.TextBox
        Me.tbFormStereotype = New System.Windows.Forms.TextBox
        Me.btCopy = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select target form"
        '
        'cbTargetForm
        '
        Me.cbTargetForm.FormattingEnabled = True
        Me.cbTargetForm.Location = New System.Drawing.Point(169, 4)
        Me.cbTargetForm.Name = "cbTargetForm"
        Me.cbTargetForm.Size = New System.Drawing.Size(231, 21)
        Me.cbTargetForm.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Selected Form Name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Select Form Type"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 101)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Selected form MDG"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 132)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(143, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Selected Form Element Type"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 163)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(126, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Selected form Stereotype"
        '
        'tbFormName
        '
        Me.tbFormName.Location = New System.Drawing.Point(169, 36)
        Me.tbFormName.Name = "tbFormName"
        Me.tbFormName.ReadOnly = True
        Me.tbFormName.Size = New System.Drawing.Size(231, 20)
        Me.tbFormName.TabIndex = 7
        '
        'tbFormType
        '
        Me.tbFormType.Location = New System.Drawing.Point(169, 67)
        Me.tbFormType.Name = "tbFormType"
        Me.tbFormType.ReadOnly = True
        Me.tbFormType.Size = New System.Drawing.Size(231, 20)
        Me.tbFormType.TabIndex = 8
        '
        'tbFormMDG
        '
        Me.tbFormMDG.Location = New System.Drawing.Point(169, 98)
        Me.tbFormMDG.Name = "tbFormMDG"
        Me.tbFormMDG.ReadOnly = True
        Me.tbFormMDG.Size = New System.Drawing.Size(231, 20)
        Me.tbFormMDG.TabIndex = 9
        '
        'tbElementType
        '
        Me.tbElementType.Location = New System.Drawing.Point(169, 129)
        Me.tbElementType.Name = "tbElementType"
        Me.tbElementType.ReadOnly = True
        Me.tbElementType.Size = New System.Drawing.Size(231, 20)
        Me.tbElementType.TabIndex = 10
        '
        'tbFormStereotype
        '
        Me.tbFormStereotype.Location = New System.Drawing.Point(169, 160)
        Me.tbFormStereotype.Name = "tbFormStereotype"
        Me.tbFormStereotype.ReadOnly = True
        Me.tbFormStereotype.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbFormStereotype.Size = New System.Drawing.Size(231, 20)
        Me.tbFormStereotype.TabIndex = 11
        '
        'btCopy
        '
        Me.btCopy.BackColor = System.Drawing.Color.Red
        Me.btCopy.Location = New System.Drawing.Point(169, 198)
        Me.btCopy.Name = "btCopy"
        Me.btCopy.Size = New System.Drawing.Size(231, 23)
        Me.btCopy.TabIndex = 12
        Me.btCopy.Text = "Copy controls to selected form"
        Me.btCopy.UseVisualStyleBackColor = False
        '
        'frmTargetForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(421, 233)
        Me.Controls.Add(Me.btCopy)
        Me.Controls.Add(Me.tbFormStereotype)
        Me.Controls.Add(Me.tbElementType)
        Me.Controls.Add(Me.tbFormMDG)
        Me.Controls.Add(Me.tbFormType)
        Me.Controls.Add(Me.tbFormName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cbTargetForm)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTargetForm"
        Me.Text = "Select target form for copied controls"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbTargetForm As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbFormName As System.Windows.Forms.TextBox
    Friend WithEvents tbFormType As System.Windows.Forms.TextBox
    Friend WithEvents tbFormMDG As System.Windows.Forms.TextBox
    Friend WithEvents tbElementType As System.Windows.Forms.TextBox
    Friend WithEvents tbFormStereotype As System.Windows.Forms.TextBox
    Friend WithEvents btCopy As System.Windows.Forms.Button
End Class
