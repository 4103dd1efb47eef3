' Shows one field of an EA item from a form definition as a text box, fills it from the repository
' when built, writes it back through updateElement and rereads it through refreshControl.
' Right-clicking a date-typed tagged value offers a date picker. For the "element.Genfile" field,
' double-click and right-click open or create the named file, with a program chosen by file
' extension from the configured programs map. The mouse-down handler and the context-menu handlers
' share the filename and defaultProgram fields, so a menu item acts on the file and program that
' the last right-click recorded.
Imports EA
Imports VelriNex
Imports eaFormsLibrary
Imports PririLia
Imports eaFormsLibrary.EAItemContent
Imports eaFormsLibrary.Control_support_functions

Class FG_TextBox
    Inherits TextBox
    Implements I_FG_Control

    ''' <summary>
    ''' Copied from the definition's Mandatory flag; when set, updateElement refuses to save an
    ''' empty box.
    ''' </summary>
    Public ManFlag As Boolean = False
    Public Property myCD As ControlDefinition
    Public Property Name As String = "myNAME" Implements I_FG_Control.Name
    Friend Sub dispose() Implements I_FG_Control.dispose
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Keys are file extensions without the dot (for example "txt"), plus "*" as the fallback that
    ''' the browse path uses; values are program paths. It may be Nothing, and every lookup checks
    ''' for that first.
    ''' </summary>
    Dim myConfiguredPrograms As New Dictionary(Of String, String)
    Dim myPanel As FG_Panel = Nothing

    ''' <summary>
    ''' Set on each text change and not read in the code shown here.
    ''' </summary>
    Dim Change As Boolean = False
    ''' <summary>
    ''' Filled by the right-click handler and read later by the menu handlers; each mouse-down first
    ''' clears it to "".
    ''' </summary>
    Dim filename As String = ""
    Dim mnuContextMenu As ContextMenu
    ''' <summary>
    ''' Holds the program looked up for the current file extension; addContextMenu offers it as a
    ''' menu item and RunProgram starts it.
    ''' </summary>
    Dim defaultProgram As String = ""

    Const cMnuDate = "Enter date"

    Friend Sub New(ByRef pPanel As FG_Panel, ByVal pCD As ControlDefinition, ByRef pToolTip As ToolTip, Optional ByVal pConfiguredPrograms As Dictionary(Of String, String) = Nothing)
        Try
            myCD = pCD
            myConfiguredPrograms = pConfiguredPrograms
            myPanel = pPanel
            Me.Size = (New Drawing.Size(pCD.width, pCD.height))
            Me.Location = (New Drawing.Point(pCD.x, pCD.y))

            ' Applied after the definition's size is copied, so a very small defined size is
            ' replaced by whatever CheckMinSize returns.
            Me.Size = ControlSupportFunctions.CheckMinSize(Me.Size)

            Me.AutoSize = pCD.Autosize
            If ColourConversions.isBackColorTransparent(pCD.BackColor) Then
                ' WinForms only accepts Color.Transparent as a back colour once this style is set,
                ' so the style must come before the assignment.
                Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
                Me.BackColor = Color.Transparent
                Me.BackColor = ColourConversions.setControlColor(pCD.BackColor)
            Else
                ' Forcing the alpha to 255 makes any non-transparent colour fully opaque, even if
                ' the converted colour carries a lower alpha.
                Me.BackColor = Color.FromArgb(255, ColourConversions.setControlColor(pCD.BackColor))
            End If

            Me.ForeColor = Color.FromArgb(255, ColourConversions.setControlColor(pCD.ForeColor))
            Me.Font = pCD.Font
            Me.Enabled = pCD.Enabled
            Me.AllowDrop = pCD.AllowDrop

            Me.Anchor = setAnchorValue(pCD.Anchor)
            Me.TabIndex = pCD.TabOrder
            Me.BorderStyle = ControlSupportFunctions.getBorderStyleInControl(pCD.BorderStyle)
            Me.TextAlign = getTextAlign(pCD.TextAlign)
            Me.ReadOnly = pCD.isReadOnly
            ' Every field is multiline except the element name, which stays on a single line.
            Me.Multiline = True
            If pCD.Value = "element.Name" Then Me.Multiline = False
            ' Both the base Control name and this class's interface Name are set, so either lookup
            ' returns the definition's name, such as "element.Genfile".
            MyBase.Name = pCD.Name
            Name = pCD.Name
            ManFlag = pCD.Mandatory

            ' Only item types 1 and 2 fill the text; for any other type the box starts empty.
            Select Case myPanel.EAItem.EAFType
                Case 1 ' Element
                    ' This field shows the status of the element whose GUID is the default value,
                    ' when that GUID is from this model; otherwise the box stays empty.
                    If pCD.Value = "Linked package status" Then
                        ' see if we have a valid element guid
                        If ItemChecks.isValidObjectGUIDForThisModel(FG_Panel.FG_PanelRepository, myCD.DefaultValue) Then
                            Dim ldEl As EA.Element = FG_Panel.FG_PanelRepository.GetElementByGuid(myCD.DefaultValue)
                            Me.Text = ldEl.Status
                        End If
                    Else
                        Me.Text = EAItemContent.getEAItemValue(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.Value)
                    End If

                Case 2
                    Me.Text = EAItemContent.getEAItemValue(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.Value)
            End Select
            ' A locked item makes the box read-only on top of the definition's read-only setting.
            Me.ReadOnly = pCD.isReadOnly Or myPanel.LockedItem ' if locked then readonly
            ' The tooltip is optional; with Nothing the control just gets no tip.
            If pToolTip IsNot Nothing Then
                pToolTip.SetToolTip(Me, myCD.ToolTip)
            End If
            ' These handlers provide the file and date behaviour; no other event is wired here.
            AddHandler Me.DoubleClick, AddressOf TextBoxDoubleClickEvents
            AddHandler Me.MouseDown, AddressOf TextBoxMouseDownEvents
        Catch ex As Exception
            VELVIVANLogForm.reportException("New FG_TextBox exception", ex.ToString)
        End Try
    End Sub

    ''' <summary> Update the EA item from the control </summary>
    Friend Function updateElement() As Boolean Implements I_FG_Control.UpdateElement
        Try
            ' Do not change if item is locked
            If myPanel.LockedItem Then
                ' A locked item is never written, and it reports success so the save of the whole
                ' form is not blocked.
                Return True
            End If

            ' Returning False here is the only way this method reports a failed mandatory check.
            If ManFlag And Me.Text = "" Then
                Return False
            End If

            If SaveEAItem(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.Value, Me.Text, False) Then
                Return True
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        ' Reached when SaveEAItem returns False or throws; the field is still reported as
        ' accepted.
        Return True ' problem but not mandatory
    End Function

    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl
        Try
            ' The box only ever becomes read-only here, so a refresh never unlocks it.
            If myPanel.LockedItem Then Me.ReadOnly = True
            Me.Text = EAItemContent.getEAItemValue(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.Value)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub Textbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        Try
            Change = True
            ' Only an auto-sized box is resized to its text; otherwise the change is just
            ' recorded.
            If Not Me.AutoSize Then Exit Sub
            Dim d As New SizeF
            Dim f As Font = Me.Font
            ' The Graphics object is created for this measurement and disposed in the Finally,
            ' even if MeasureString throws.
            Dim g As Graphics = Me.CreateGraphics
            Try
                d = g.MeasureString(Me.Text, f)
            Finally
                If (Not g Is Nothing) Then
                    g.Dispose()
                End If
            End Try
            ' The size follows the measured text, so a width of 123.6 gives a width of 124.
            Me.Width = Math.Round(d.Width, 0)
            Me.Height = Math.Round(d.Height, 0)
        Catch exc As Exception
            VELVIVANLogForm.reportException("FG_TextBox Textbox_TextChanged exception", exc.ToString)
        End Try
    End Sub

    Private Sub TextBoxDoubleClickEvents(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Only the "element.Genfile" field reacts to double-click; the name is read late-bound
            ' from sender.
            If sender.name = "element.Genfile" Then
                Dim the_txt_Ext As String
                Dim the_out_Tool As FG_TextBox = CType(sender, FG_TextBox)
                Dim theFileName As String = CStr(sender.text)
                ' An existing file is opened; an empty or missing name falls through to the browse
                ' dialog.
                If theFileName <> "" And FileFunctions.VELVIVAN_CheckFileExists(theFileName) Then
                    If myConfiguredPrograms IsNot Nothing Then
                        the_txt_Ext = System.IO.Path.GetExtension(theFileName)
                        ' GetExtension returns ".txt" for "a.txt", and cutting the leading dot
                        ' gives the key "txt". A name with no extension gives "", which is left as
                        ' is.
                        If the_txt_Ext.Length > 1 Then the_txt_Ext = the_txt_Ext.Substring(1, the_txt_Ext.Length - 1)
                        If myConfiguredPrograms.ContainsKey(the_txt_Ext) Then
                            ' The path is wrapped in quotes so that a name such as "C:\My
                            ' Files\a.txt" reaches the program as one argument.
                            defaultProgram = myConfiguredPrograms(the_txt_Ext)
                            ' use default program
                            Process.Start(defaultProgram, """" & theFileName & """")
                        Else
                            ' With no configured program for the extension, the file is opened
                            ' through the shell association.
                            openGenFileFile(theFileName)
                        End If
                    Else
                        openGenFileFile(theFileName)
                    End If
                Else
                    ' ** Browse an Input File
                    Dim OFD As New OpenFileDialog
                    Dim the_cur_Dir As String
                    the_cur_Dir = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                    OFD.InitialDirectory = the_cur_Dir
                    OFD.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
                    ' Index 2 selects the second filter, "All files", so the dialog starts by
                    ' showing every file.
                    OFD.FilterIndex = 2
                    OFD.FileName = "Browse and select or type your file name"
                    OFD.RestoreDirectory = True
                    ' Allows a new, not yet existing name to be typed, which is then created
                    ' below.
                    OFD.CheckFileExists = False
                    If OFD.ShowDialog() = DialogResult.OK Then
                        the_out_Tool.Text = OFD.FileName
                        the_out_Tool.Refresh()
                        If FileFunctions.VELVIVAN_CheckFileExists(OFD.FileName) = False Then
                            the_out_Tool.Text = OFD.FileName
                            the_out_Tool.Refresh()
                            ' Creates an empty file under the chosen name and disposes the
                            ' returned stream at once, so no handle stays open on it.
                            System.IO.File.Create(OFD.FileName).Dispose()
                        End If

                        the_txt_Ext = System.IO.Path.GetExtension(OFD.FileName)
                        If the_txt_Ext.Length > 1 Then the_txt_Ext = the_txt_Ext.Substring(1, the_txt_Ext.Length - 1)
                        defaultProgram = ""
                        If myConfiguredPrograms IsNot Nothing AndAlso myConfiguredPrograms.ContainsKey(the_txt_Ext) Then
                            defaultProgram = myConfiguredPrograms(the_txt_Ext)
                        End If
                        ' A program set for the exact extension wins; "*" is used only when no
                        ' extension match exists.
                        If defaultProgram = "" AndAlso myConfiguredPrograms IsNot Nothing AndAlso myConfiguredPrograms.ContainsKey("*") Then
                            defaultProgram = myConfiguredPrograms("*")
                        End If
                        ' With no program from either lookup, the chosen name is only written into
                        ' the box and nothing is launched.
                        If defaultProgram <> "" Then
                            Process.Start(defaultProgram, """" & OFD.FileName & """")
                        End If
                    End If
                End If

            End If

        Catch ex As Exception
            VELVIVANLogForm.info("Text box double click event exception", VELVIVANLogForm.VELVIVANLogLevel.high, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the file through the shell association, so Windows chooses the program. A missing file
    ''' does nothing and still returns True; False comes only from an exception.
    ''' </summary>
    Private Function openGenFileFile(ByVal filename As String)
        Try
            Dim ProcessStartInfo1 As System.Diagnostics.ProcessStartInfo
            If FileFunctions.VELVIVAN_CheckFileExists(filename) Then
                ProcessStartInfo1 = New System.Diagnostics.ProcessStartInfo

                With ProcessStartInfo1
                    .FileName = filename
                    .UseShellExecute = True
                End With
                Process.Start(ProcessStartInfo1)
            End If
        Catch ex As Exception
            VELVIVANLogForm.info("Text box double click event exception", VELVIVANLogForm.VELVIVANLogLevel.high, ex.ToString)
            Return False
        End Try
        Return True
    End Function

    ' The following applies to some circumstances (activators and element.Genfile - maybe other fields
    ' must be a single value or you cannot save

    Protected Sub TextBoxMouseDownEvents(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            ' Cleared on every click, so a menu item never acts on an older file name.
            filename = ""
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Date-tagged fields get the date menu and nothing else; the file handling below
                ' applies only to other fields.
                If isDateTag(myCD.Value) Then
                    ' stop tagged date editing of read only fields
                    If myCD.isReadOnly Then Exit Sub
                    Dim mnuContextMenu As New ContextMenu
                    ' A locked item shows no menu at all, so its date cannot be changed from here.
                    If myPanel.LockedItem = False Then
                        Dim mnuItem As New MenuItem(cMnuDate)
                        mnuContextMenu.MenuItems.Add(mnuItem)
                        AddHandler mnuItem.Click, AddressOf setDate
                        mnuContextMenu.Show(CType(sender, Control), New Point(e.Location.X, e.Location.Y))
                    End If
                    Exit Sub
                End If
                ' must be gen file
                filename = CStr(sender.text)

                ' Only a filled-in "element.Genfile" field goes on to the file menu.
                If filename = "" Or sender.name <> "element.Genfile" Then
                    Exit Sub
                End If

                If FileFunctions.VELVIVAN_CheckFileExists(filename) Then
                    ' what program should open this?
                    Dim the_txt_Ext As String
                    the_txt_Ext = System.IO.Path.GetExtension(filename)
                    If the_txt_Ext.Length > 1 Then
                        the_txt_Ext = the_txt_Ext.Substring(1, the_txt_Ext.Length - 1)
                    Else
                        ' A file with no extension looks up the "*" entry.
                        the_txt_Ext = "*"
                    End If

                    If myConfiguredPrograms IsNot Nothing Then
                        If myConfiguredPrograms.ContainsKey(the_txt_Ext) Then
                            defaultProgram = myConfiguredPrograms(the_txt_Ext)
                        End If
                    End If

                    ' The menu is built after defaultProgram is looked up, because the menu
                    ' decides from it whether to offer the configured program.
                    addContextMenu(sender) ' open a context menu to let them decide

                End If
            End If
        Catch ex As Exception
            VELVIVANLogForm.info("Text box mouse click event exception", VELVIVANLogForm.VELVIVANLogLevel.high, ex.ToString)
        End Try
    End Sub


    Private Sub addContextMenu(ByVal sender As Object)
        Try
            ' Kept in a field and attached to the control's ContextMenu property, so the control's
            ' own context-menu handling shows it.
            mnuContextMenu = New ContextMenu ' class level reference
            sender.ContextMenu = mnuContextMenu
            Dim menuItemWindowsLaunch As New MenuItem("&Open using windows associated program")
            menuItemWindowsLaunch.Enabled = True
            mnuContextMenu.MenuItems.Clear()
            mnuContextMenu.MenuItems.Add(menuItemWindowsLaunch)
            ' The configured program is offered only when defaultProgram has a value; the
            ' shell-association item is always there.
            If defaultProgram <> "" Then
                ' The menu shows the short name, for example "editor" for "C:\Tools\editor.exe";
                ' RunProgram starts the program by its full path.
                Dim programName As String = System.IO.Path.GetFileNameWithoutExtension(defaultProgram)
                Dim menuItemNPPLaunch As New MenuItem("&Open with " & programName)
                menuItemNPPLaunch.Enabled = True
                mnuContextMenu.MenuItems.Add(menuItemNPPLaunch)
                AddHandler menuItemNPPLaunch.Click, AddressOf RunProgram
            End If
            AddHandler menuItemWindowsLaunch.Click, AddressOf OpenWithWindowsProgram
        Catch ex As Exception
            VELVIVANLogForm.reportException("Manage form definitions - addContextMenu", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the filename recorded by the last right-click.
    ''' </summary>
    Private Sub OpenWithWindowsProgram()
        Try
            openGenFileFile(filename)
        Catch ex As Exception
            VELVIVANLogForm.reportException("OpenWithWindowsProgram context menu edit form exception ", ex.ToString)
        End Try
    End Sub

    Private Sub OpenWithNPP()
        Try
            Process.Start("notepad++.exe", filename)
        Catch ex As Exception
            VELVIVANLogForm.reportException("OpenWittNPP - context menu edit form exception ", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the program looked up at right-click, with the file name in quotes so spaces do not
    ''' split it.
    ''' </summary>
    Private Sub RunProgram()
        Try
            Process.Start(defaultProgram, """" & filename & """")
        Catch ex As Exception
            VELVIVANLogForm.reportException("Open configured program - context menu edit form exception ", ex.ToString)
        End Try
    End Sub

    Private Sub Runfile()
        Try
            ' Passes the recorded name straight to Process.Start with no arguments.
            Process.Start(filename)
        Catch ex As Exception
            VELVIVANLogForm.reportException("Run file - context menu edit form exception ", ex.ToString)
        End Try
    End Sub


    Private Sub setDate()
        Try
            ' Must need Date tagging
            Dim frm As New frmDate(Me.Text)
            ' The dialog opens on the box's current text; when it closes, the chosen date replaces
            ' the text unless currentDate is Nothing.
            frm.ShowDialog()
            Dim edate As String = frm.currentDate
            If edate IsNot Nothing Then
                Me.Text = edate
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    Private Function isDateTag(ByVal tagName As Object) As Boolean
        Try
            ' Names that are not tagged values are never dates and skip the repository scan.
            If Not TaggedValueFunctions.isTaggedValue(CStr(tagName)) Then Return False ' hard coded
            Dim pType As PropertyType
            For Each pType In FG_Panel.FG_PanelRepository.PropertyTypes
                ' Property type tags are compared with the "TV." prefix added, so the tag
                ' "ReviewDate" matches the field value "TV.ReviewDate".
                Dim tag As String = "TV." & pType.Tag
                If tag = tagName Then
                    Dim det As String = pType.Detail
                    ' The first matching property type decides: it is a date only when its detail
                    ' contains "Type=Date".
                    If det.Contains("Type=Date") Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            Next
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        ' Also the result when no property type matches or the scan throws.
        Return False
    End Function

End Class
