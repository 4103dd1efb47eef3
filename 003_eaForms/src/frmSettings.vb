''' <summary>
''' The user settings that the add-in reads, shown and saved: the switches, the configuration file,
''' the run-time form definitions file and the configured programs (one "extension|program" line
''' each, "*" for any extension with no line of its own).
''' </summary>
Friend Class frmSettings
    Inherits Form
    ''' <summary>
    ''' Each name is both a Boolean My.Settings property and the Name of its check box, which is how
    ''' btSave_Click finds the control again.
    ''' </summary>
    Private Shared ReadOnly switchNames() As String = {"Intercept", "InterceptComposites", "EnableGeneric", "EnableToolTips", "TabAsDefault", "Autoload"}
    ''' <summary>
    ''' These name string settings, each edited in a text box named after it.
    ''' </summary>
    Private Shared ReadOnly fileNames() As String = {"ConfigurationFile", "RunTimeFDFilename"}
    Private ReadOnly settingsLayout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True}
    Friend ReadOnly tbPrograms As New TextBox With {.Multiline = True, .Height = 80, .Width = 320, .ScrollBars = ScrollBars.Vertical}
    Friend WithEvents btSave As New Button With {.Text = "Save"}

    Public Sub New()
        Text = "eaForms settings"
        Width = 520
        Height = 420
        For Each name As String In switchNames
            settingsLayout.Controls.Add(New Label With {.Text = name, .AutoSize = True})
            settingsLayout.Controls.Add(New CheckBox With {.Name = name, .Checked = CBool(My.Settings(name))})
        Next
        For Each name As String In fileNames
            settingsLayout.Controls.Add(New Label With {.Text = name, .AutoSize = True})
            settingsLayout.Controls.Add(New TextBox With {.Name = name, .Text = CStr(My.Settings(name)), .Width = 320})
        Next
        settingsLayout.Controls.Add(New Label With {.Text = "Configured programs", .AutoSize = True})
        ' Stored entries are joined with LF, which a Windows text box shows on one line, so they
        ' are turned into CRLF.
        tbPrograms.Text = configuredPrograms.ToString.Replace(vbLf, vbCrLf)
        settingsLayout.Controls.Add(tbPrograms)
        settingsLayout.Controls.Add(btSave)
        Controls.Add(settingsLayout)
    End Sub

    Friend Function settingControl(ByVal pName As String) As Control
        ' The Controls indexer finds the control by its Name and returns Nothing when none
        ' matches.
        Return settingsLayout.Controls(pName)
    End Function

    Private Sub btSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSave.Click
        For Each name As String In switchNames
            My.Settings(name) = CType(settingControl(name), CheckBox).Checked
        Next
        For Each name As String In fileNames
            My.Settings(name) = settingControl(name).Text
        Next
        ' Load rebuilds the dictionary from the text: "txt|notepad.exe" is kept, while "txt" or
        ' "|x" is dropped, and a repeated extension keeps its later line.
        configuredPrograms.Load(tbPrograms.Text)
        My.Settings.configuredProgramsDictionary = configuredPrograms.ToString
        My.Settings.Save()
        ' Closing without Save leaves My.Settings and the dictionary unchanged.
        Close()
    End Sub
End Class
