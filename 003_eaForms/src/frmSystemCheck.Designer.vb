<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSystemCheck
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSystemCheck))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbTitle = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbAssemblyname = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbfeatures = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tbCopyright = New System.Windows.Forms.TextBox()
        Me.tbCompanyName = New System.Windows.Forms.TextBox()
        Me.tbOS = New System.Windows.Forms.TextBox()
        Me.tbMachine = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbCallingMethod = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tbCallingClass = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tbMyDocs = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.tbSequence = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.btLicence = New System.Windows.Forms.Button()
        Me.tbLicenceType = New System.Windows.Forms.TextBox()
        Me.btReset = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.tbMenuOptions = New System.Windows.Forms.TextBox()
        Me.btResetALL = New System.Windows.Forms.Button()
        Me.btPasswordUserData = New System.Windows.Forms.Button()
        Me.lvPassword = New System.Windows.Forms.ListView()
        Me.tbSavedSettings = New System.Windows.Forms.TextBox()
        Me.tblicence = New System.Windows.Forms.TextBox()
        Me.btClrRE = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Title"
        '
        'tbTitle
        '
        Me.tbTitle.Location = New System.Drawing.Point(102, 10)
        Me.tbTitle.Name = "tbTitle"
        Me.tbTitle.ReadOnly = True
        Me.tbTitle.Size = New System.Drawing.Size(275, 20)
        Me.tbTitle.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Assembly"
        '
        'tbAssemblyname
        '
        Me.tbAssemblyname.Location = New System.Drawing.Point(102, 36)
        Me.tbAssemblyname.Name = "tbAssemblyname"
        Me.tbAssemblyname.ReadOnly = True
        Me.tbAssemblyname.Size = New System.Drawing.Size(275, 20)
        Me.tbAssemblyname.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Features"
        '
        'tbfeatures
        '
        Me.tbfeatures.Location = New System.Drawing.Point(102, 62)
        Me.tbfeatures.Name = "tbfeatures"
        Me.tbfeatures.ReadOnly = True
        Me.tbfeatures.Size = New System.Drawing.Size(275, 20)
        Me.tbfeatures.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Copyright"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 117)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Company name"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(453, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "OS"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(398, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Machine name"
        '
        'tbCopyright
        '
        Me.tbCopyright.Location = New System.Drawing.Point(102, 88)
        Me.tbCopyright.Name = "tbCopyright"
        Me.tbCopyright.ReadOnly = True
        Me.tbCopyright.Size = New System.Drawing.Size(275, 20)
        Me.tbCopyright.TabIndex = 10
        '
        'tbCompanyName
        '
        Me.tbCompanyName.Location = New System.Drawing.Point(102, 114)
        Me.tbCompanyName.Name = "tbCompanyName"
        Me.tbCompanyName.ReadOnly = True
        Me.tbCompanyName.Size = New System.Drawing.Size(275, 20)
        Me.tbCompanyName.TabIndex = 11
        '
        'tbOS
        '
        Me.tbOS.Location = New System.Drawing.Point(482, 10)
        Me.tbOS.Name = "tbOS"
        Me.tbOS.ReadOnly = True
        Me.tbOS.Size = New System.Drawing.Size(275, 20)
        Me.tbOS.TabIndex = 12
        '
        'tbMachine
        '
        Me.tbMachine.Location = New System.Drawing.Point(482, 36)
        Me.tbMachine.Name = "tbMachine"
        Me.tbMachine.ReadOnly = True
        Me.tbMachine.Size = New System.Drawing.Size(275, 20)
        Me.tbMachine.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(399, 65)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Calling method"
        '
        'tbCallingMethod
        '
        Me.tbCallingMethod.Location = New System.Drawing.Point(483, 62)
        Me.tbCallingMethod.Name = "tbCallingMethod"
        Me.tbCallingMethod.ReadOnly = True
        Me.tbCallingMethod.Size = New System.Drawing.Size(274, 20)
        Me.tbCallingMethod.TabIndex = 15
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(410, 94)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Calling class"
        '
        'tbCallingClass
        '
        Me.tbCallingClass.Location = New System.Drawing.Point(483, 91)
        Me.tbCallingClass.Name = "tbCallingClass"
        Me.tbCallingClass.ReadOnly = True
        Me.tbCallingClass.Size = New System.Drawing.Size(274, 20)
        Me.tbCallingClass.TabIndex = 17
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(15, 143)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(49, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "My Docs"
        '
        'tbMyDocs
        '
        Me.tbMyDocs.Location = New System.Drawing.Point(102, 140)
        Me.tbMyDocs.Name = "tbMyDocs"
        Me.tbMyDocs.ReadOnly = True
        Me.tbMyDocs.Size = New System.Drawing.Size(655, 20)
        Me.tbMyDocs.TabIndex = 19
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(15, 265)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(94, 13)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Sequence number"
        '
        'tbSequence
        '
        Me.tbSequence.Location = New System.Drawing.Point(15, 297)
        Me.tbSequence.Name = "tbSequence"
        Me.tbSequence.ReadOnly = True
        Me.tbSequence.Size = New System.Drawing.Size(100, 20)
        Me.tbSequence.TabIndex = 21
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(787, 487)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(202, 23)
        Me.Button1.TabIndex = 22
        Me.Button1.Text = "Copy image of form to clipboard"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(525, 168)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(67, 23)
        Me.Button2.TabIndex = 24
        Me.Button2.Text = "Run"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'btLicence
        '
        Me.btLicence.Location = New System.Drawing.Point(799, 112)
        Me.btLicence.Name = "btLicence"
        Me.btLicence.Size = New System.Drawing.Size(200, 23)
        Me.btLicence.TabIndex = 26
        Me.btLicence.Text = "Check licence"
        Me.btLicence.UseVisualStyleBackColor = True
        '
        'tbLicenceType
        '
        Me.tbLicenceType.Location = New System.Drawing.Point(799, 143)
        Me.tbLicenceType.Name = "tbLicenceType"
        Me.tbLicenceType.ReadOnly = True
        Me.tbLicenceType.Size = New System.Drawing.Size(200, 20)
        Me.tbLicenceType.TabIndex = 27
        Me.tbLicenceType.Text = "Not run yet"
        '
        'btReset
        '
        Me.btReset.Location = New System.Drawing.Point(525, 197)
        Me.btReset.Name = "btReset"
        Me.btReset.Size = New System.Drawing.Size(167, 23)
        Me.btReset.TabIndex = 29
        Me.btReset.Text = "Reset settings used in test"
        Me.btReset.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(15, 168)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(131, 23)
        Me.Button4.TabIndex = 31
        Me.Button4.Text = "Read settings"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(799, 168)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(141, 23)
        Me.Button5.TabIndex = 33
        Me.Button5.Text = "eaForms menu items"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'tbMenuOptions
        '
        Me.tbMenuOptions.Location = New System.Drawing.Point(799, 196)
        Me.tbMenuOptions.Multiline = True
        Me.tbMenuOptions.Name = "tbMenuOptions"
        Me.tbMenuOptions.ReadOnly = True
        Me.tbMenuOptions.Size = New System.Drawing.Size(200, 166)
        Me.tbMenuOptions.TabIndex = 34
        '
        'btResetALL
        '
        Me.btResetALL.Location = New System.Drawing.Point(525, 226)
        Me.btResetALL.Name = "btResetALL"
        Me.btResetALL.Size = New System.Drawing.Size(169, 23)
        Me.btResetALL.TabIndex = 35
        Me.btResetALL.Text = "Reset ALL SETTINGS"
        Me.btResetALL.UseVisualStyleBackColor = True
        '
        'btPasswordUserData
        '
        Me.btPasswordUserData.Location = New System.Drawing.Point(12, 339)
        Me.btPasswordUserData.Name = "btPasswordUserData"
        Me.btPasswordUserData.Size = New System.Drawing.Size(158, 23)
        Me.btPasswordUserData.TabIndex = 36
        Me.btPasswordUserData.Text = "List of password user data"
        Me.btPasswordUserData.UseVisualStyleBackColor = True
        '
        'lvPassword
        '
        Me.lvPassword.Location = New System.Drawing.Point(177, 339)
        Me.lvPassword.Name = "lvPassword"
        Me.lvPassword.Size = New System.Drawing.Size(580, 171)
        Me.lvPassword.TabIndex = 37
        Me.lvPassword.UseCompatibleStateImageBehavior = False
        '
        'tbSavedSettings
        '
        Me.tbSavedSettings.Location = New System.Drawing.Point(177, 166)
        Me.tbSavedSettings.Multiline = True
        Me.tbSavedSettings.Name = "tbSavedSettings"
        Me.tbSavedSettings.ReadOnly = True
        Me.tbSavedSettings.Size = New System.Drawing.Size(317, 144)
        Me.tbSavedSettings.TabIndex = 39
        '
        'tblicence
        '
        Me.tblicence.Location = New System.Drawing.Point(799, 5)
        Me.tblicence.Multiline = True
        Me.tblicence.Name = "tblicence"
        Me.tblicence.ReadOnly = True
        Me.tblicence.Size = New System.Drawing.Size(200, 101)
        Me.tblicence.TabIndex = 40
        '
        'btClrRE
        '
        Me.btClrRE.Location = New System.Drawing.Point(12, 487)
        Me.btClrRE.Name = "btClrRE"
        Me.btClrRE.Size = New System.Drawing.Size(137, 23)
        Me.btClrRE.TabIndex = 41
        Me.btClrRE.Text = "Clear RE dictionary"
        Me.btClrRE.UseVisualStyleBackColor = True
        Me.btClrRE.Visible = False
        '
        'frmSystemCheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1026, 543)
        Me.Controls.Add(Me.btClrRE)
        Me.Controls.Add(Me.tblicence)
        Me.Controls.Add(Me.tbSavedSettings)
        Me.Controls.Add(Me.lvPassword)
        Me.Controls.Add(Me.btPasswordUserData)
        Me.Controls.Add(Me.btResetALL)
        Me.Controls.Add(Me.tbMenuOptions)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.btReset)
        Me.Controls.Add(Me.tbLicenceType)
        Me.Controls.Add(Me.btLicence)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.tbSequence)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.tbMyDocs)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.tbCallingClass)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.tbCallingMethod)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.tbMachine)
        Me.Controls.Add(Me.tbOS)
        Me.Controls.Add(Me.tbCompanyName)
        Me.Controls.Add(Me.tbCopyright)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tbfeatures)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tbAssemblyname)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbTitle)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSystemCheck"
        Me.Text = "eaForms system check"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbAssemblyname As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbfeatures As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tbCopyright As System.Windows.Forms.TextBox
    Friend WithEvents tbCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents tbOS As System.Windows.Forms.TextBox
    Friend WithEvents tbMachine As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tbCallingMethod As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tbCallingClass As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tbMyDocs As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tbSequence As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents btLicence As System.Windows.Forms.Button
    Friend WithEvents tbLicenceType As System.Windows.Forms.TextBox
    Friend WithEvents btReset As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents tbMenuOptions As System.Windows.Forms.TextBox
    Friend WithEvents btResetALL As System.Windows.Forms.Button
    Friend WithEvents btPasswordUserData As System.Windows.Forms.Button
    Friend WithEvents lvPassword As System.Windows.Forms.ListView
    Friend WithEvents tbSavedSettings As System.Windows.Forms.TextBox
    Friend WithEvents tblicence As System.Windows.Forms.TextBox
    Friend WithEvents btClrRE As System.Windows.Forms.Button
End Class
