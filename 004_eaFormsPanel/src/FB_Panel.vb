Imports System.Windows.Forms
Imports System.Drawing
Imports EA
Imports eaFormsLibrary.eaFormsPanelEvents
Imports VelriNex.eaBaseUtilities
Imports VelriNex.ColourConversions
Imports PririLia.VELVIVANLogForm
Imports eaFormsLibrary.FB_Settings
Imports eaFormsLibrary

''' <summary>
''' Design surface for one form definition. RefreshPanel draws the controls from it, the context
''' menu adds new ones, and MouseLeave, Resize and undo write positions and sizes back into it.
''' </summary>
Friend Class FB_Panel
    Inherits System.Windows.Forms.Panel

#Region "Variable definitions"

    ''' <summary>
    ''' Link to repository
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared FP_Repository As Repository = Nothing

    ''' <summary>
    ''' Link to List of FD's used to populate the Tab Control FormType Form definition
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared FP_ListOfFDFormNames As List(Of String) = Nothing

    ''' <summary>
    ''' Names of all controls currently used on the form
    ''' </summary>
    ''' <remarks></remarks>
    Friend LastControls As New Dictionary(Of System.IntPtr, ControlInfo)

    ' Panel type
    Friend myParentType As PanelType
    ' Global Options for eaForms
    Private Shared _settings As eaFormsLibrary.FB_Settings = Nothing

#Region "Functions used to modify panel and children - mainly flagged as modified"
    ''' <summary>
    ''' _settings is Shared. Assigning it changes the defaults for every panel, including the
    ''' colours and font given to new controls.
    ''' </summary>
    Friend Shared Sub updatesettings(ByRef pSettings As FB_Settings)
        Try
            'update public- FD populated in constructor from mod or baseform
            _settings = pSettings
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
    End Sub

#End Region

#End Region

#Region "Panel spacial definitions"
    Friend FPStatusStrip As FB_StatusStrip
    Public HandleOfLastSelectedControl As Long
#End Region

#Region "Boundary definitions"
    Protected lowx As Integer = 0
    Protected highx As Integer = 0
    Protected lowy As Integer = 0
    Protected highy As Integer = 0


    Private _CurrentX As Integer
    Private _CurrentY As Integer
#End Region

#Region "Tooltip class"
    ''' <summary>
    ''' Tool tip to go on controls
    ''' </summary>
    ''' <remarks></remarks>
    Private _tooltip As New ToolTip()
    ''' <summary>
    ''' Show the tooltip or not?
    ''' </summary>
    ''' <remarks></remarks>
    Private _tooltipsRequired As Boolean = False
#End Region

#Region "Validation"
    ''' <summary>
    ''' Link to current form definition
    ''' </summary>
    ''' <remarks></remarks>
    Friend FP_FormDefinition As eaFormsLibrary.FormDefinition = Nothing ' populated in constructor from mod or baseform
#End Region

    ''' <summary>
    ''' Used extensively to stop recursive calls
    ''' </summary>
    ''' <remarks></remarks>
    Private In_FB_Panel_New As Boolean = False


    Friend refreshingPanel As Boolean = False

    ''' <summary>
    ''' Define the menu items as constants as used in lots of places
    ''' </summary>
    ''' <remarks></remarks>
    Private Const smButton As String = "&Button" ' button with script
    ''' <summary>
    ''' The &amp; before a letter marks the menu access key, so these strings are both the
    ''' displayed text and the keyboard key.
    ''' </summary>
    Private Const smCheckBox As String = "&CheckBox" ' Checkbox with On/Off values
    Private Const smComboBox As String = "&ComboBox" ' Drop downy thing
    Private Const smLabel As String = "&Label" ' Non-editable label (text) information
    Private Const smLinkLabel As String = "&LinkLabel" ' Non-editable label (text) information
    Private Const smListView As String = "&List View" ' Lists with 'n' items
    Private Const smRichTextBox As String = "&Rich Text Box" ' free type multi-line with scroll bar
    Private Const smTextBox As String = "&Text Box" ' free type single line plain text
    Private Const smRelatedElement As String = "&Related Element" ' free type single line plain text
    Private Const smLabelTextBox As String = "&Label and Text Box" ' free type single line plain text
    Private Const smDataGrid As String = "&Data grid (Beta)" ' Datagrid

    ' The following are for the Edit Form menu item

    Private Const smAlignLeft As String = "&Align Left"
    Private Const smAlignRight As String = "&Align Right"
    Private Const smAlignTop As String = "&Align Top"
    Private Const smAlignBottom As String = "&Align Bottom"
    Private Const smAlignCentresVertically As String = "&Align Centres Vertically"
    Private Const smAlignCentresHorizontally As String = "&Align Centres Horizontally"
    Private Const smSpaceEvenlyHorizontally As String = "&Space Horizontally"
    Private Const smSpaceEvenlyVertically As String = "&Space Vertically"
    Private Const smSizeWidth As String = "&Same width"
    Private Const smSizeHeight As String = "&Same height"
    Private Const smSizeHeightWidth As String = "&Same width & height"
    Private Const smUndoLast As String = "&Undo last"


    ''' <summary>
    ''' Set up default constructor - none specified
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Constructor, Default set of variables available for any call to the object
    ''' </summary>
    ''' <param name="pRepository"></param>
    ''' <param name="pPanelType">Form or Tab control</param>
    ''' <remarks>None</remarks>
    Friend Sub New(ByVal pRepository As Repository, _
            ByVal pPanelType As FB_Panel.PanelType, _
            ByRef pFormDefinition As eaFormsLibrary.FormDefinition, _
            ByVal pToolTipsRequired As Boolean, _
            ByVal pListOfForms As List(Of String), _
            ByRef pControlStatusInfo As eaFormsLibrary.FB_StatusStrip, _
            ByRef pSettings As FB_Settings)
        MyBase.New()

        Try
            Cursor.Current = Cursors.WaitCursor
            ' Set the double buffer flag
            DoubleBuffered = True
            _tooltipsRequired = pToolTipsRequired
            ' Assign settings
            _settings = pSettings
            FPStatusStrip = pControlStatusInfo
            ' Save the list of FD's for TabControl FormType form definitions
            FB_Panel.FP_ListOfFDFormNames = pListOfForms
            ' This is True only while the constructor runs. It is cleared after the Try, so an
            ' exception cannot leave it set.
            In_FB_Panel_New = True
            ' Sets current form definition
            FP_FormDefinition = pFormDefinition
            ' FP_Repository, FP_ListOfFDFormNames and _settings are Shared, so each new panel
            ' replaces the values every existing panel reads.
            FB_Panel.FP_Repository = pRepository
            myParentType = pPanelType ' Form = 1, Tab = 2
            Width = pFormDefinition.Width
            Height = pFormDefinition.Height
            ' lowx and lowy stay 0 in this class, so the bounds are the panel size taken here:
            ' a 600 wide definition gives highx = 600. Later resizes do not update them.
            highx = lowx + Width
            highy = lowy + Height
            Size = New Size(Width, Height)

            ' Alpha is forced to 255, so the panel colour is fully opaque whatever alpha the
            ' stored colour carries.
            BackColor = Color.FromArgb(255, setControlColor(pFormDefinition.BackColor))
            Me.ForeColor = Color.FromArgb(255, setControlColor(pFormDefinition.ForeColor))
            ' Set the font to standard
            Font = pFormDefinition.Font
            ' The wizard will parent the panel to the form
            Dock = DockStyle.Fill
            ' At this point the panel has no parent yet, so the I_FBForm branch is skipped and
            ' only RefreshPanel runs. The parent form is resized and DataToSave is called only
            ' on later calls.
            Call adviseCDUpdateAndRefreshPanel(pFormDefinition)
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
        In_FB_Panel_New = False
    End Sub

    ''' <summary>
    ''' Trigger the panel then trigger the parent form to update its status strip when a control is clicked
    ''' </summary>
    ''' <remarks><para>First step is to trigger the parent form to update its status strip from the FD
    '''          Next assign a link to the parent form method</para>
    ''' </remarks>
    Private Sub adviseCDUpdateAndRefreshPanel(ByVal pFD As FormDefinition)
        Dim myI_FBForm As I_FBForm
        Try
            ' Refresh eaForm from FD should be what's on the panel
            If TypeOf Me.Parent Is I_FBForm Then
                ' The parent form is sized to the definition plus the status bar. A 600 x 400
                ' definition with a 22 pixel bar gives a 600 x 422 form, and
                ' FB_Panel_MouseLeave reverses this.
                myI_FBForm = CType(Me.Parent, I_FBForm)
                ' The definition is newer than the controls on screen, so FB_Panel_Resize must not
                ' write them back while the parent is resized; RefreshPanel clears the flag.
                refreshingPanel = True
                ' Resize the parent form to fit the new
                myI_FBForm.Size = New Size(pFD.Width, pFD.Height + myI_FBForm.statusbar.Height)
                ' Then the panel is refreshed


                Call eaFormsLibrary.eaFormsPanelEvents.DataToSave(pFD)
            End If
            ' This runs whether or not the parent is an I_FBForm.
            Call RefreshPanel()
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Trigger the panel then trigger the parent form to update its status strip
    ''' </summary>
    ''' <remarks><para>First step is to trigger the parent form to update its status strip from the FD
    '''          Next assign a link to the parent form method</para>
    ''' </remarks>
    Protected Friend Sub adviseCDUpdateAndRefreshPanel(ByVal pFDID As Integer)
        Dim myI_FBForm As I_FBForm
        Try
            ' Refresh eaForm from FD should be what's on the panel
            If TypeOf Me.Parent Is I_FBForm Then
                myI_FBForm = CType(Me.Parent, I_FBForm)
                ' Only the current definition sizes the parent and goes to DataToSave; any
                ' other ID is just logged. The panel is redrawn in both cases.
                If pFDID = FP_FormDefinition.sessionID Then
                    refreshingPanel = True
                    ' Resize the parent form to fit the new
                    myI_FBForm.Size = New Size(FP_FormDefinition.Width, FP_FormDefinition.Height + myI_FBForm.statusbar.Height)
                    ' Then the panel is refreshed


                    Call eaFormsLibrary.eaFormsPanelEvents.DataToSave(FP_FormDefinition) ' to save the FD or not
                Else
                    info("Advise CD update no FD set")
                End If
            End If
            Call RefreshPanel()
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Populate the panel
    ''' </summary>
    ''' <remarks>Called after initial constructror and after every change</remarks>
    Protected Friend Sub RefreshPanel()
        Try
            Dim myControlDefinition As eaFormsLibrary.ControlDefinition
            If FP_FormDefinition Is Nothing Then Exit Sub
            ' This stops FB_Panel_Resize from writing controls back into their definitions
            ' while they are being rebuilt. It is set after the Nothing check, so the early
            ' exit never leaves it True.
            refreshingPanel = True

            Call resetSelectedControls()

            If _tooltipsRequired Then
                Dim mytooltip As String = FP_FormDefinition.Tooltip
                ' An empty tooltip leaves in place any tooltip that an earlier refresh set on
                ' the panel.
                If Len(mytooltip) > 0 Then
                    _tooltip.SetToolTip(Me, mytooltip)
                    _tooltip.ShowAlways = True
                End If
            End If

            ' The children are rebuilt from the definition. Any position or size not yet
            ' written back through updateCDFromControl is replaced by the stored values.
            Dim oldControls(Controls.Count - 1) As Control
            Controls.CopyTo(oldControls, 0)
            Controls.Clear()
            For Each oldControl As Control In oldControls
                _tooltip.SetToolTip(oldControl, Nothing)
                oldControl.Dispose()
            Next
            For Each myControlDefinition In FP_FormDefinition.Controls
                ' Only buttons, text boxes and check boxes get their own control classes.
                ' Every other known type is drawn as an eafLabel, with a "Datagrid:" or
                ' "Link:" prefix for data grids and link labels.
                Select Case myControlDefinition.ControlType
                    Case "eaformsdatagrid"
                        Dim DataGridL As New eafLabel(myControlDefinition, _tooltip)
                        If DataGridL IsNot Nothing Then
                            DataGridL.Text = "Datagrid:" + myControlDefinition.Name
                            DataGridL.BringToFront()
                            Me.Controls.Add(DataGridL)
                        End If

                    Case "eaformslabel"
                        Dim labelb As New eafLabel(myControlDefinition, _tooltip)
                        If labelb IsNot Nothing Then
                            labelb.BringToFront()
                            Me.Controls.Add(labelb)
                            labelb.Focus()
                        End If

                    Case "eaformslinklabel"
                        Dim myLinkLabel As New eafLabel(myControlDefinition, _tooltip)
                        If myLinkLabel IsNot Nothing Then
                            myLinkLabel.Text = "Link:" & myLinkLabel.Text
                            myLinkLabel.BringToFront()
                            Me.Controls.Add(myLinkLabel)
                        End If

                    Case "eaformsbutton"
                        Dim buttonb As New eafbutton(myControlDefinition, _tooltip)
                        buttonb.Parent = Me ' Test
                        If buttonb IsNot Nothing Then
                            buttonb.BringToFront()
                            Me.Controls.Add(buttonb)
                        End If

                    Case "eaformscombobox"
                        Dim combobox As New eafLabel(myControlDefinition, _tooltip)
                        If combobox IsNot Nothing Then
                            combobox.BringToFront()
                            Me.Controls.Add(combobox)
                        End If

                    Case "eaformsrichtextbox"
                        Dim Rich As New eafLabel(myControlDefinition, _tooltip)
                        If Rich IsNot Nothing Then
                            Rich.BringToFront()
                            Me.Controls.Add(Rich)
                        End If

                    Case "eaformstextbox"
                        Dim texta As New eafTextBox(myControlDefinition, _tooltip)
                        texta.Parent = Me
                        If texta IsNot Nothing Then
                            texta.BringToFront()
                            Me.Controls.Add(texta)
                        End If

                    Case "eaformscheckbox"
                        Dim texta As New eafCheckBox(myControlDefinition, _tooltip)
                        If texta IsNot Nothing Then
                            texta.BringToFront()
                            Me.Controls.Add(texta)
                        End If

                    Case "eaformsrelatedelement"
                        Dim myLabel As New eafLabel(myControlDefinition, _tooltip)
                        If myLabel IsNot Nothing Then
                            myLabel.BringToFront()
                            Me.Controls.Add(myLabel)
                        End If

                    Case "eaformslistview"
                        Dim myLabel As New eafLabel(myControlDefinition, _tooltip)
                        If myLabel IsNot Nothing Then
                            myLabel.BringToFront()
                            Me.Controls.Add(myLabel)
                        End If

                    Case Else
                        ' An unknown type is logged and not drawn, but its definition stays in
                        ' the form definition.
                        info("Form generator - unknown control = " & myControlDefinition.ControlType)
                End Select

            Next
            ' Assigning Nothing clears an image left by an earlier refresh. A stored image is
            ' stretched to fill the panel.
            If FP_FormDefinition.BackImage IsNot Nothing Then
                Me.BackgroundImage = FP_FormDefinition.BackImage
                Me.BackgroundImageLayout = ImageLayout.Stretch
            Else
                Me.BackgroundImage = Nothing
            End If
            ' This moves the panel behind its siblings in the parent, not behind its own
            ' children.
            Me.SendToBack()

        Catch ex As Exception
            reportException(ex.ToString)
        End Try
        ' This is reset outside the Try, so resize handling resumes even after a failed
        ' rebuild.
        refreshingPanel = False
    End Sub

    ''' <summary>
    ''' Ensures the control(s) sit entirely INSIDE the borders of the form/Tab
    ''' </summary>
    ''' <param name="pControl">The control to check against the form/tab boundaries</param>
    ''' <param name="plowx">Coordinate of the left side of the form/tab</param>
    ''' <param name="plowy">Coordinate of the top of the form/tab</param>
    ''' <param name="phighx">Coordinate of the right side of the form/tab</param>
    ''' <param name="phighy">Coordinate of the bottom of the form/tab</param>
    ''' <returns>True = control is entirely on the form/tab, False = control sits outside an edge</returns>
    ''' <remarks>Used MULTIPLE times. This is a BOOLEAN return value</remarks>
    Private Function checkControlInPanel(ByVal pControl As eaFormsLibrary.ControlDefinition, _
                                         ByVal plowx As Integer, _
                                         ByVal plowy As Integer, _
                                         ByVal phighx As Integer, _
                                         ByVal phighy As Integer) As Boolean
        Try

            ' Edges may touch the bounds. With bounds 0 to 600, x = 500 with width 100 fits
            ' because 600 is not over 600, but width 101 does not.
            If pControl.x < plowx Or pControl.x + pControl.width > phighx Then Return False
            If pControl.y < plowy Or pControl.y + pControl.height > phighy Then Return False

            Return True
        Catch ex As Exception
            ' On any failure the user is told, and the control counts as not on the panel.
            MsgBox("Control not placed on form exception = " & pControl.Name)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' If the mouse leaves the forms area then recalculate the width and height of the form
    ''' </summary>
    ''' <param name="sender">The control sending the request</param>
    ''' <param name="e">Area parameters</param>
    ''' <remarks></remarks>
    Private Sub FB_Panel_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseLeave
        Try
            ' Recalculate the size of the parent form
            ' See of the panel is the sender
            Dim mySendingControl As Object = sender

            If TypeOf sender Is FB_Panel Then
                ' Get the parent form
                Dim MyFPanel As FB_Panel = CType(sender, FB_Panel)
                ' The parent must be a Form. Otherwise the cast throws, or a Nothing parent
                ' fails on Width, and in both cases this happens before the definition is
                ' touched.
                Dim myForm As Form = CType(MyFPanel.Parent, Form)
                Dim FW As Integer = myForm.Width
                Dim FH As Integer = myForm.Height
                ' Resize the form def
                ' Width is width
                FP_FormDefinition.Width = FW
                ' Height is height minus the statusbar height

                If FPStatusStrip Is Nothing Then
                    FP_FormDefinition.Height = FH
                Else
                    ' This reverses the sizing in adviseCDUpdateAndRefreshPanel. A 600 x 422
                    ' form with a 22 pixel strip stores 600 x 400.
                    FP_FormDefinition.Height = FH - FPStatusStrip.Size.Height
                End If

                ' Now set the control locations
                ' Fix up the controls on the form
                For Each FPcontrol As I_FB_Control In Controls
                    ' Every child is cast to I_FB_Control. A child that does not implement it
                    ' stops the loop with a reported exception, and the controls after it are
                    ' not written back.
                    Call FPcontrol.updateCDFromControl()
                Next
            End If ' Of mySendingControl Is FB_Panel

        Catch ex As Exception
            reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' If the panel is resized then update the control definitions
    ''' </summary>
    ''' <param name="sender">The control sending the request</param>
    ''' <param name="e">Area parameters</param>
    ''' <remarks></remarks>
    Private Sub FB_Panel_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' Resize events raised during a rebuild are ignored, so the new controls' sizes are
        ' not written back.
        If refreshingPanel Then Return

        Try
            ' Recalculate the size of the parent form
            ' Fix up the controls to fit the panel
            For Each FPcontrol As I_FB_Control In Controls
                ' Same cast as in MouseLeave: one child that is not an I_FB_Control ends the
                ' loop.
                Call FPcontrol.updateCDFromControl()
            Next
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
    End Sub

#Region "SubMenu items"
#Region "Add new control to form and update form def"
    ''' <summary>
    ''' Create a new control, add it to the parent form and update the form def
    ''' </summary>
    ''' <param name="pName">Control Name</param>
    ''' <param name="pControlStereotype">Control Stereotype</param>
    ''' <param name="pDataSource">Control Datasource</param>
    ''' <param name="px">x ordinate</param>
    ''' <param name="py">y ordinate</param>
    ''' <param name="pw">width</param>
    ''' <param name="ph">Height</param>
    ''' <remarks>First created 7/1/09</remarks>
    Private Function addnewControl(ByVal pName As String, _
                                   ByVal pControlStereotype As String, _
                                   ByVal pDataSource As String, _
                                   ByVal px As Integer, _
                                   ByVal py As Integer, _
                                   ByVal pw As Integer, _
                                   ByVal ph As Integer, _
                                   Optional ByVal pAlign As String = "middleleft", _
                                   Optional ByVal pPrompt As Boolean = True, _
                                   Optional ByVal pListOfFDNames As List(Of String) = Nothing) As eaFormsLibrary.ControlDefinition
        Try

            Dim myNewControlDefinition As New eaFormsLibrary.ControlDefinition(pControlStereotype, _
                                                    pName, "", "", "", px, py, pw, ph)

            ' Name and Value both come from pDataSource; pName only goes to the constructor.
            myNewControlDefinition.Value = pDataSource
            myNewControlDefinition.Name = pDataSource

            ' All have default textAlign = middleleft
            myNewControlDefinition.TextAlign = pAlign

            ' Need to prompt as well for control values to be added
            If pPrompt Then
                Dim myResult As DialogResult = Windows.Forms.DialogResult.Ignore
                Select Case pControlStereotype
                    Case "eaformsbutton"
                        Dim myForm As New frmSetButtonAction(FP_Repository, FP_FormDefinition, myNewControlDefinition, pListOfFDNames)
                        myForm.BringToFront()
                        myResult = myForm.ShowDialog()

                    Case "eaformscheckbox"
                        myNewControlDefinition.DefaultValue = "False"
                        Dim myForm As New frmSetCheckBox(FP_Repository, FP_FormDefinition, myNewControlDefinition)
                        myForm.BringToFront()
                        myResult = myForm.ShowDialog()

                    Case "eaformscombobox"
                        Dim myForm As New frmSetComboBox(FP_Repository, FP_FormDefinition, myNewControlDefinition, "")
                        myForm.BringToFront()
                        myResult = myForm.ShowDialog()

                    Case "eaformsdatagrid"
                        Dim myForm As New frmDGInformation(FP_Repository, FP_FormDefinition, myNewControlDefinition, "Add Data Grid")
                        myForm.BringToFront()
                        myResult = myForm.ShowDialog()

                    Case "eaformslabel"
                        Dim myDialogForm As New frmSetLabel(FP_Repository, FP_FormDefinition, myNewControlDefinition)
                        myDialogForm.BringToFront()
                        myResult = myDialogForm.ShowDialog()

                    Case "eaformslinklabel"
                        Dim myDialogForm As New frmSetLinkLabel(FP_Repository, FP_FormDefinition, myNewControlDefinition)
                        myDialogForm.BringToFront()
                        myResult = myDialogForm.ShowDialog()

                    Case "eaformslistview"
                        Dim myDialogForm As New frmSetListView(FP_Repository, FP_FormDefinition, myNewControlDefinition)
                        myDialogForm.BringToFront()
                        myResult = myDialogForm.ShowDialog()

                    Case "eaformsrelatedelement"
                        Dim myDialogForm As New frmSetRelatedElement(FP_Repository, FP_FormDefinition, myNewControlDefinition)
                        myDialogForm.BringToFront()
                        myResult = myDialogForm.ShowDialog()

                    Case "eaformsrichtextbox"
                        Dim myform As New frmSetRichTextBox(FP_Repository, FP_FormDefinition, myNewControlDefinition, "")
                        myform.BringToFront()
                        myResult = myform.ShowDialog()

                    Case "eaformstextbox"
                        Dim myform As New frmSetTextBox(FP_Repository, FP_FormDefinition, myNewControlDefinition, "")
                        myform.BringToFront()
                        myResult = myform.ShowDialog()

                    Case Else
                        info("eaForm AddNewControl unknown control type = " & pControlStereotype)
                End Select


                ' Only Cancel discards the new definition. OK, Ignore (left for an unknown
                ' type, where no dialog opens) or any other result adds it.
                If myResult = Windows.Forms.DialogResult.Cancel Then
                    Return Nothing ' Do not save input, exit
                End If

            End If
            ' Not running as a cancel then set the control ID and FD ID
            ' Before saving the controls
            myNewControlDefinition.FormID = FP_FormDefinition.sessionID
            ' Set a new id for the control in the FD
            myNewControlDefinition.ControlID = newControlID(FP_FormDefinition)
            ' FormID and ControlID are set only after the dialog. With controls 1, 2 and 4 the
            ' new one gets ControlID 5.
            FP_FormDefinition.Controls.Add(myNewControlDefinition)

            Return myNewControlDefinition
        Catch ex As Exception
            ' A failure is reported and Nothing is returned, which postProcessNewControl
            ' treats like a cancel.
            reportException("", ex.ToString)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' One above the highest ControlID in the form definition, so no control of it has the new
    ''' ID, also after a delete. Delete Control finds its control by this ID.
    ''' </summary>
    Friend Shared Function newControlID(ByVal pFormDefinition As eaFormsLibrary.FormDefinition) As Integer
        newControlID = 1
        For Each cd As eaFormsLibrary.ControlDefinition In pFormDefinition.Controls
            If cd.ControlID >= newControlID Then newControlID = cd.ControlID + 1
        Next
    End Function
#End Region

#Region "New methods"
    ''' <summary>
    ''' Used to add a label and text box in one
    ''' </summary>
    ''' <param name="FB_Repository">Link to the EA model</param>
    ''' <param name="pFormDefinition">The current FD</param>
    ''' <param name="pX">Mouse X click point</param>
    ''' <param name="pY">Mouse Y click point</param>
    ''' <param name="pControlBackColor">Control background colork</param>
    ''' <param name="pControlForeColor">Foreground colork</param>
    ''' <param name="pFont">Default FONT to use</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AddNewLabelAndTextBox(ByVal FB_Repository As Repository, _
                                           ByVal pFormDefinition As eaFormsLibrary.FormDefinition, _
                                           ByVal pX As Integer, _
                                           ByVal pY As Integer, _
                                           ByVal pControlBackColor As String, _
                                           ByVal pControlForeColor As String, _
                                           ByVal pFont As Font) As Boolean

        Try

            Dim myForm As New frmSetLabelAndTextBox(FB_Repository, pFormDefinition, "Set label and text box")
            myForm.BringToFront()
            Dim myResult As DialogResult = myForm.ShowDialog()

            If myResult = Windows.Forms.DialogResult.Cancel Then Return False ' Do not save input, exit

            ' Results other than OK and Cancel return False without adding anything.
            If myResult = Windows.Forms.DialogResult.OK Then
                ' Add the label
                Dim myNewControlDefinition As New eaFormsLibrary.ControlDefinition("eaformslabel", _
                                                        myForm.labelname, "", "", "", pX, pY, 100, 20)
                ' The label sits at the click point, 100 x 20, with the form's own back colour
                ' rather than the control default.
                myNewControlDefinition.Value = myForm.labelname
                myNewControlDefinition.Name = myForm.labelname ' name on the form
                myNewControlDefinition.Text = "To remove"
                myNewControlDefinition.BackColor = pFormDefinition.BackColor
                myNewControlDefinition.ForeColor = pControlForeColor
                myNewControlDefinition.TextAlign = "middleleft"
                myNewControlDefinition.Font = pFont
                ' Before saving the controls
                ' Set the form id
                myNewControlDefinition.FormID = pFormDefinition.sessionID
                ' Set a new id for the control in the FD
                myNewControlDefinition.ControlID = newControlID(pFormDefinition)
                ' Add the control to the FD
                pFormDefinition.Controls.Add(myNewControlDefinition)

                ' Add the textbox
                myNewControlDefinition = New eaFormsLibrary.ControlDefinition("eaformstextbox", _
                                                        myForm.textboxvalue, "", "", "", pX + 110, pY, 100, 20)
                ' The text box starts 110 pixels right of the label, leaving a 10 pixel gap. A
                ' click at (50, 30) puts the label at x 50 to 150 and the text box at x 160 to
                ' 260.
                myNewControlDefinition.Value = myForm.textboxvalue
                myNewControlDefinition.Name = myForm.textboxvalue ' name on the form
                myNewControlDefinition.Mandatory = myForm.textboxmandatory
                myNewControlDefinition.TextAlign = "middleleft"
                myNewControlDefinition.BackColor = pControlBackColor
                myNewControlDefinition.ForeColor = pControlForeColor
                myNewControlDefinition.Font = pFont
                ' Before saving the controls

                ' Set the form id
                myNewControlDefinition.FormID = pFormDefinition.sessionID
                ' Set a new id for the control in the FD
                myNewControlDefinition.ControlID = newControlID(pFormDefinition)
                ' Add the control to the FD
                pFormDefinition.Controls.Add(myNewControlDefinition)

                ' Both definitions are now in the form definition, and the caller redraws.
                ' Their IDs are consecutive because the highest ID is read after the label is
                ' added: with 5 the highest, they get 6 and 7.
                Return True
            End If ' of myResult OK

        Catch ex As Exception
            reportException("AddNewLabelAndTextBox", ex.ToString)
        End Try
        Return False
    End Function ' AddNewLabelAndTextBox
#End Region


    Friend Sub ContextMenus(ByVal sender As Object)
        Dim i As Integer

        Try

            ' A new menu is built on every right-click and replaces the panel's ContextMenu,
            ' so the items match the current form type.
            Dim pcontextmenu As New ContextMenu()
            ContextMenu = pcontextmenu
            ' The add items level 1
            Dim cmAdd As New MenuItem("&Add Control...")
            Dim cmEditForm As New MenuItem("&Edit Form")
            pcontextmenu.MenuItems.Add(cmEditForm)
            pcontextmenu.MenuItems.Add(cmAdd)
            Dim cmRedraw As New MenuItem("&Redraw Form")
            pcontextmenu.MenuItems.Add(cmRedraw)
            ' Level 2 - controls
            Dim MenuItemButton As New MenuItem(smButton)
            Dim MenuItemCheckBox As New MenuItem(smCheckBox)
            Dim MenuItemComboBox As New MenuItem(smComboBox)
            Dim MenuItemLabel As New MenuItem(smLabel)
            Dim MenuItemLinkLabel As New MenuItem(smLinkLabel)
            Dim MenuItemRelatedElement As New MenuItem(smRelatedElement)
            Dim MenuItemListView As New MenuItem(smListView)
            Dim MenuItemRichTextBox As New MenuItem(smRichTextBox)
            Dim MenuItemTextBox As New MenuItem(smTextBox)
            Dim MenuItemLabelTextBox As New MenuItem(smLabelTextBox)
            Dim MenuItemDataGrid As New MenuItem(smDataGrid) ' BETA
            ' Add the sub menu items
            cmAdd.MenuItems.Add(MenuItemButton) ' add the button control
            AddHandler MenuItemButton.Click, AddressOf SubMenuAddButton_Click
            cmAdd.MenuItems.Add(MenuItemCheckBox) ' add the checkbox control
            AddHandler MenuItemCheckBox.Click, AddressOf SubMenuAddCheckBox_Click
            cmAdd.MenuItems.Add(MenuItemComboBox) ' add the combobox control
            AddHandler MenuItemComboBox.Click, AddressOf SubMenuAddComboBox_Click
            ' add menu label
            cmAdd.MenuItems.Add(MenuItemLabel) ' add the label control
            AddHandler MenuItemLabel.Click, AddressOf SubMenuAddLabel_Click
            ' add menu label and textbox alongside
            cmAdd.MenuItems.Add(MenuItemLabelTextBox) ' add the label control
            AddHandler MenuItemLabelTextBox.Click, AddressOf SubMenuAddLabelTextBox_Click
            ' add Link menu label 
            cmAdd.MenuItems.Add(MenuItemLinkLabel) ' add the label control
            AddHandler MenuItemLinkLabel.Click, AddressOf SubMenuAddLinkLabel_Click
            cmAdd.MenuItems.Add(MenuItemListView) ' add the listview control
            AddHandler MenuItemListView.Click, AddressOf SubMenuAddListView_Click
            ' Add the textbox
            cmAdd.MenuItems.Add(MenuItemTextBox) ' add the textbox control
            AddHandler MenuItemTextBox.Click, AddressOf SubMenuAddTextBox_Click
            ' Add the rich textbox sub menu
            cmAdd.MenuItems.Add(MenuItemRichTextBox)
            AddHandler MenuItemRichTextBox.Click, AddressOf SubMenuAddRichTextBox_Click
            ' Related name
            If FP_FormDefinition.EAFormType = eaFormsLibrary.EAFFormType.Construction Then
                cmAdd.MenuItems.Add(MenuItemRelatedElement)
                AddHandler MenuItemRelatedElement.Click, AddressOf SubMenuAddRelatedElement_Click
                'And the data grid
                cmAdd.MenuItems.Add(MenuItemDataGrid)
                AddHandler MenuItemDataGrid.Click, AddressOf SubMenuAddDataGrid_Click
            End If

            AddHandler cmEditForm.Click, AddressOf menuItemEdit_Click
            AddHandler cmRedraw.Click, AddressOf menuRedrawForm_Click

            ' Find out if there are any selected controls
            i = 0
            For Each pcontrol As I_FB_Control In Controls
                If isValidControlSenderSelected(pcontrol) Then
                    i += 1
                End If
            Next

            ' Undo is always listed; with nothing recorded it changes nothing.
            Dim menuItemUndo As New MenuItem(smUndoLast)
            pcontextmenu.MenuItems.Add(menuItemUndo)
            AddHandler menuItemUndo.Click, AddressOf undoLast_Click

            ' The menu is shown at the point MouseDown stored, and the add handlers use the
            ' same point as the new control's location.
            pcontextmenu.Show(Me, New Point(_CurrentX, _CurrentY))

        Catch ex As Exception
            reportException("eaForm ContextMenus- exception", ex.ToString)
        End Try
    End Sub

#Region "Const get set"
    Private Sub SubMenuAddDataGrid_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If FP_FormDefinition Is Nothing Then Exit Sub
            ' Each add handler places the control at the last stored mouse point, in panel
            ' coordinates, with a fixed default size.
            Dim myNewControlDefinition As eaFormsLibrary.ControlDefinition = addnewControl("Data Grid", _
                                             "eaformsdatagrid", "Data source", _CurrentX, _CurrentY, 400, 150)
            postProcessNewControl(myNewControlDefinition)

        Catch ex As Exception
            reportException("eaForm submenu Data grid exception", ex.ToString)
        End Try
    End Sub

    Private Sub SubMenuAddButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If FP_FormDefinition Is Nothing Then Exit Sub
            ' Buttons alone are centred, and they get the list of form names for their action
            ' dialog.
            Dim myNewControlDefinition As eaFormsLibrary.ControlDefinition = addnewControl("New Button", _
                                    "eaformsbutton", "Data source", _CurrentX, _CurrentY, 50, 20, "middlecenter", True, FP_ListOfFDFormNames)
            postProcessNewControl(myNewControlDefinition)

        Catch ex As Exception
            reportException("eaForm submenu addButton exception", ex.ToString)
        End Try
    End Sub

    Private Sub SubMenuAddCheckBox_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try
            If FP_FormDefinition Is Nothing Then Exit Sub
            Dim myNewControlDefinition As eaFormsLibrary.ControlDefinition = addnewControl("New Check Box", _
                                    "eaformscheckbox", "Data source", _CurrentX, _CurrentY, 100, 20)
            postProcessNewControl(myNewControlDefinition)
        Catch ex As Exception
            reportException("eaForm submenu add Check Box exception", ex.ToString)
        End Try
    End Sub

    Private Sub SubMenuAddComboBox_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If FP_FormDefinition Is Nothing Then Exit Sub
            Dim myNewControlDefinition As eaFormsLibrary.ControlDefinition = addnewControl("New Combo Box", _
                                    "eaformscombobox", "Data source", _CurrentX, _CurrentY, 140, 50)
            postProcessNewControl(myNewControlDefinition)
        Catch ex As Exception
            reportException("eaForm submenu add Combo Box exception", ex.ToString)
        End Try
    End Sub

    Private Sub SubMenuAddLabel_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim v As Object = sender

        Try
            If FP_FormDefinition Is Nothing Then Exit Sub
            Dim myNewControlDefinition As eaFormsLibrary.ControlDefinition = addnewControl("New Label", _
                                    "eaformslabel", "Data source", _CurrentX, _CurrentY, 100, 20)
            postProcessNewControl(myNewControlDefinition)
        Catch ex As Exception
            reportException("eaForm submenu addLabel exception", ex.ToString)
        End Try
    End Sub

    Private Sub SubMenuAddLinkLabel_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim v As Object = sender

        Try
            If FP_FormDefinition Is Nothing Then Exit Sub
            Dim myNewControlDefinition As eaFormsLibrary.ControlDefinition = addnewControl("New Link Label", _
                                    "eaformslinklabel", "Data source", _CurrentX, _CurrentY, 100, 20)
            postProcessNewControl(myNewControlDefinition)
        Catch ex As Exception
            reportException("eaForm submenu addLabel exception", ex.ToString)
        End Try
    End Sub

    Private Sub SubMenuAddListView_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim v As Object = sender

        Try
            If FP_FormDefinition Is Nothing Then Exit Sub
            Dim myNewControlDefinition As eaFormsLibrary.ControlDefinition = addnewControl("New Listview", _
                                            "eaformslistview", "Data source", _CurrentX, _CurrentY, 150, 100)
            postProcessNewControl(myNewControlDefinition)
        Catch ex As Exception
            reportException("eaForm submenu addListview exception", ex.ToString)
        End Try
    End Sub

    Private Sub SubMenuAddRelatedElement_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If FP_FormDefinition Is Nothing Then Exit Sub
            Dim myNewControlDefinition As eaFormsLibrary.ControlDefinition = addnewControl("New related element box", _
                                    "eaformsrelatedelement", "Data source", _CurrentX, _CurrentY, 100, 60)

            postProcessNewControl(myNewControlDefinition)
        Catch ex As Exception
            reportException("eaForm submenu add related exception", ex.ToString)
        End Try
    End Sub

    Private Sub SubMenuAddRichTextBox_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If FP_FormDefinition Is Nothing Then Exit Sub
            Dim myNewControlDefinition As eaFormsLibrary.ControlDefinition = addnewControl("New rich Text box", _
                                    "eaformsrichtextbox", "Data source", _CurrentX, _CurrentY, 200, 300)
            postProcessNewControl(myNewControlDefinition)
        Catch ex As Exception
            reportException("eaForm submenu add rich text box exception", ex.ToString)
        End Try
    End Sub

    Private Sub SubMenuAddTextBox_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If FP_FormDefinition Is Nothing Then Exit Sub
            Dim myNewControlDefinition As eaFormsLibrary.ControlDefinition = addnewControl("New Text box", _
                                    "eaformstextbox", "Data source", _CurrentX, _CurrentY, 150, 20)
            postProcessNewControl(myNewControlDefinition)
        Catch ex As Exception
            reportException("eaForm submenu add text box exception", ex.ToString)
        End Try
    End Sub

    Private Sub SubMenuAddLabelTextBox_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If FP_FormDefinition Is Nothing Then Exit Sub
            ' Colours and font go straight into the definitions here. postProcessNewControl is
            ' not used, so no control is selected afterwards.
            If AddNewLabelAndTextBox(FP_Repository, _
                                      FP_FormDefinition, _CurrentX, _CurrentY, _
                                      _settings.DefaultControlBackColor, _
                                       _settings.DefaultControlForeColor, _
                                       _settings.ControlFont) Then
                ' Clicked OK don't need to handle a new control
                ' Advise the cd object of the update needed - there is a method attached
                Call adviseCDUpdateAndRefreshPanel(FP_FormDefinition)
            End If

        Catch ex As Exception
            reportException("eaForm submenu add label and text box exception", ex.ToString)
        End Try
    End Sub

    Private Sub postProcessNewControl(ByVal pCD As eaFormsLibrary.ControlDefinition)
        Try
            ' Nothing means the add dialog was cancelled or addnewControl failed, and nothing
            ' is redrawn.
            If pCD Is Nothing Then
                Exit Sub
            Else
                ' Definition has been created
                Call setDefaultControlColorsAndFont(pCD)
                ' Advise the cd object of the update needed - there is a method attached
                Call adviseCDUpdateAndRefreshPanel(pCD.FormID)
                ' Set the last selected control to the original one
                Call setLastSelectedControl(pCD)
            End If
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' pCD is Object, so ControlID is resolved late-bound at run time. If nothing matches,
    ''' lastSelectedControl is left unchanged.
    ''' </summary>
    Friend Sub setLastSelectedControl(ByVal pCD As Object)
        Try
            ' Every child is cast to I_FB_Control here too.
            For Each mycontrol As I_FB_Control In Controls
                ' Set to last added control
                If mycontrol.myCD.ControlID = pCD.ControlID Then
                    lastSelectedControl = CType(mycontrol, Control)
                    Exit For
                End If
            Next
        Catch ex As Exception
            reportException(ex.ToString)
        End Try

    End Sub

    Private Sub setDefaultControlColorsAndFont(ByRef myControl As eaFormsLibrary.ControlDefinition)
        Try
            myControl.BackColor = _settings.DefaultControlBackColor
            myControl.ForeColor = _settings.DefaultControlForeColor
            myControl.Font = _settings.ControlFont

        Catch ex As Exception
            reportException(ex.ToString)
        End Try
    End Sub
#End Region

#Region "Menu item Edit Form"
    ''' <summary>The definition's name or target may have changed, so its list must be redrawn.</summary>
    Friend Event FormUpdatedListEvent(ByVal pFD As eaFormsLibrary.FormDefinition)
    Private Sub menuItemEdit_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Colours, parent size and redraw are applied only when editFD returns True.
            If FP_FormDefinition.editFD(FP_Repository, FP_ListOfFDFormNames) Then
                Dim fw As Integer = FP_FormDefinition.Width
                Dim fh As Integer = FP_FormDefinition.Height

                ' The panel colours are applied here because RefreshPanel never sets BackColor
                ' or ForeColor.
                BackColor = Color.FromArgb(255, setControlColor(FP_FormDefinition.BackColor))
                ForeColor = Color.FromArgb(255, setControlColor(FP_FormDefinition.ForeColor))

                ' Advise the cd object of the update needed - there is a method attached to this form
                Call adviseCDUpdateAndRefreshPanel(FP_FormDefinition)
                RaiseEvent FormUpdatedListEvent(FP_FormDefinition)

            End If

        Catch ex As Exception
            reportException("eaForm Menu Item Edit from Context Menu- exception", ex.ToString)
        End Try
    End Sub

    Private Sub menuRedrawForm_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try

            ' This redraws from the definition only; the parent form is not resized and
            ' DataToSave is not called.
            RefreshPanel()

        Catch ex As Exception
            reportException("", ex.ToString)
        End Try
    End Sub

#End Region

#Region "Undo & redo"

    Private Sub undoLast_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try
            Dim myFPcontrol As I_FB_Control
            ' LastControls is not cleared here, so choosing undo again reapplies the same
            ' stored positions and sizes.
            If LastControls.Count > 0 Then
                For Each myPcontrol As Control In Controls
                    If Not isValidControlSender(myPcontrol) Then Continue For
                    myFPcontrol = CType(myPcontrol, I_FB_Control)
                    ' Does the last control match the one in the FD?
                    If LastControls.ContainsKey(myPcontrol.Handle) Then
                        Dim myTest As ControlInfo = LastControls(myPcontrol.Handle)
                        ' Set the location and size of the control
                        myPcontrol.Location = New Point(myTest.x, myTest.y)
                        myPcontrol.Width = myTest.w
                        myPcontrol.Height = myTest.h
                        ' Update the FD as well
                        myFPcontrol.myCD.x = myTest.x
                        myFPcontrol.myCD.y = myTest.y
                        myFPcontrol.myCD.height = myTest.h
                        myFPcontrol.myCD.width = myTest.w
                    End If

                Next
            End If

        Catch ex As Exception
            reportException("eaForm Menu Item Undo last  exception", ex.ToString)
        End Try
    End Sub

#End Region

#End Region

#Region "Mouse down processing"
    ' Store the last mouse right click, double click position
    ' X & y values passed straight to context menu handler
    ' So can add the control in the right place

    ' Controls
    Private Sub eaForm_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseClick
        Try

            ' Location of the X,Y mouse press
            _CurrentX = e.Location.X
            _CurrentY = e.Location.Y

            ' Each valid child is deselected and its back colour restored from its definition,
            ' dropping any highlight colour.
            For Each FPcontrol As Object In Controls
                ' Only process controls with the correct header
                If Not isValidControlSender(FPcontrol) Then Continue For

                ' Deselect all and remove the sizer code
                Call resetSelectedControls()
                Dim fpc As I_FB_Control = CType(FPcontrol, I_FB_Control)
                fpc.Selected = False
                fpc.BackColor = Color.FromArgb(255, setControlColor(fpc.myCD.BackColor))
            Next

        Catch ex As Exception
            reportException("eaForm MouseClick - exception", ex.ToString)
        End Try
    End Sub

    Private Sub eaForm_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDoubleClick
        Try
            ' This only records the point. A right-button press overwrites it before the menu
            ' opens.
            _CurrentX = e.Location.X
            _CurrentY = e.Location.Y
        Catch ex As Exception
            reportException("eaForm MouseDoubleClick - exception", ex.ToString)
        End Try
    End Sub

    Private Sub eaForm_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        ' Create Context Menus for the eaForm
        Try

            If e.Button = MouseButtons.Left Then
                For Each FPControl As Object In Controls
                    ' Only process controls with the correct header
                    If Not isValidControlSender(FPControl) Then Continue For
                    ' Deselect all and remove the sizer code
                    Dim fc As I_FB_Control = CType(FPControl, I_FB_Control)
                    fc.Selected = False
                    fc.BackColor = Color.FromArgb(255, setControlColor(fc.myCD.BackColor))
                    ' Each child is repainted at once so the deselection shows straight away.
                    fc.Refresh()
                Next

            ElseIf e.Button = MouseButtons.Right Then
                ' The point is stored before ContextMenus because the menu is shown there and
                ' new controls are placed there.
                _CurrentX = e.Location.X
                _CurrentY = e.Location.Y
                If TypeOf sender Is FB_Panel Then
                    Call ContextMenus(sender)
                End If
                Call BringToFront()
            End If

        Catch ex As Exception
            reportException("eaForm Mouse Down - exception", ex.ToString)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Panel type
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum PanelType As Integer
        Form = 1
        Tab = 2
    End Enum

End Class
