' Edits one form definition (myFD) in a modal dialog and writes the text-box, combo and check-box
' values back only when btUpdate is clicked. The Load handler copies myFD into the controls, fills
' the MDG and type combos, and then selects the stored MDG, type and stereotypes. Selecting a
' value in a combo fires its change handler, which refills the dependent lists, so the order of
' those calls matters. currentMDG is shared between the MDG handler, the type lists and the update
' step. The controls list, the pre-load script and the background image change myFD at once,
' without waiting for Update.
Imports System.Drawing.Color
Imports System.Drawing.Font
Imports System.Collections
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports VelriNex
Imports PririLia
Imports FDCD


Friend Class afrmFormDefinition
    ''' <summary>
    ''' Definition under edit. Every handler reads it, and several handlers change it directly.
    ''' </summary>
    Dim myFD As FormDefinition
    Dim myRepository As EA.Repository
    ''' <summary>
    ''' Form names handed on to the control-definition editor. They come either from the form store
    ''' or from the caller.
    ''' </summary>
    Dim FormNames As IEnumerable = Nothing
    ''' <summary>
    ''' Form store used only for copying controls. It stays Nothing with the second constructor, and
    ''' Load then hides the copy button.
    ''' </summary>
    Dim _FS As FS_FormStore = Nothing

    ''' <summary>
    ''' Selected MDG name: "EA Core Elements" in core mode, or "" when the MDG's data could not be
    ''' loaded. It is passed to TypeLists to fill the type combo and is saved into myFD.MDG on
    ''' update.
    ''' </summary>
    Dim currentMDG As String = ""

    Private sortColumn As Integer = -1
    Private lastSortOrder As Integer = 0
    Private sorting As Boolean = False


    ''' <summary>
    ''' Relative weights of the three list columns. lvControls_SizeChanged divides the list width by
    ''' their sum, 4+4+4 = 12, and gives each column its weight times that unit.
    ''' </summary>
    Private Const AFWidth As Integer = 4
    Private Const ETWidth As Integer = 4
    Private Const SWidth As Integer = 4
    Private Const FNWidth As Integer = 0 ' DO NOT use
    Private Const LMWidth As Integer = 0 ' DO NOT use
    Private Const DIDwidth As Integer = 0 ' DO NOT use

    ''' <summary>
    ''' Both colour boxes show the same background and text colours, so each one previews the final
    ''' combination.
    ''' </summary>
    Private Sub tbBackColor_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbBackColor.DoubleClick
        Try
            Dim colorDlg As ColorDialog = New ColorDialog()
            colorDlg.Color = tbBackColor.BackColor

            If colorDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Setting Text also fires tbBackColor_TextChanged. That handler reapplies the
                ' colour only when the name passes IfLooksLikeColor.
                tbBackColor.BackColor = colorDlg.Color
                tbForeColor.BackColor = colorDlg.Color
                tbBackColor.Text = colorDlg.Color.Name
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("afrmFormDefinition - back colour double click exception", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the back-colour handler. Here the dialog starts from the current text colour, and
    ''' the choice is applied to the text of both boxes.
    ''' </summary>
    Private Sub tbForeColor_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbForeColor.DoubleClick
        Try
            Dim colorDlg As ColorDialog = New ColorDialog()
            colorDlg.Color = tbForeColor.ForeColor

            If colorDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                tbForeColor.ForeColor = colorDlg.Color
                tbBackColor.ForeColor = colorDlg.Color
                tbForeColor.Text = colorDlg.Color.Name
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("afrmFormDefinition - fore colour double click exception", ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' The dialog opens on the font last saved in the user settings, not on myFD's font. The chosen
    ''' font updates the preview box at once and reaches myFD.Font only through btUpdate.
    ''' </summary>
    Private Sub tbFormFont_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFormFont.DoubleClick
        Try
            Dim fontDlg As FontDialog = New FontDialog
            If My.Settings.FormFont IsNot Nothing Then fontDlg.Font = My.Settings.FormFont

            If fontDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                tbFormFont.Font = fontDlg.Font
                ' Label text built from the font. For example, Arial at 9 points in bold gives
                ' "Arial, 9 pts, Bold".
                Dim f As String = fontDlg.Font.Name & ", " & fontDlg.Font.Size & " pts, " & fontDlg.Font.Style.ToString
                tbFormFont.Text = f
                f = f + " - Double click to edit"
                Me.ToolTip1.SetToolTip(tbFormFont, f)
                ' The font is kept in the user settings as well, so the next font dialog starts
                ' from it.
                My.Settings.FormFont = fontDlg.Font
                My.Settings.Save()
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("afrmFormDefinition - font double click exception", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the control definitions behind the selected rows and hands them, with the form
    ''' store, to frmTargetForm.
    ''' </summary>
    Private Sub btCopyControls_Click(sender As System.Object, e As System.EventArgs) Handles btCopyControls.Click
        Try
            Dim cd_name As String = ""
            Dim cd_ArrayList As New ArrayList()
            Dim cd_value As EA.Element = Nothing
            Dim counter As Integer

            cd_ArrayList.Clear()

            ' Rows are matched to definitions by the Name column (sub-item 1). A definition whose
            ' name matches several selected rows is still added only once.
            For Each Item As ListViewItem In lvControls.SelectedItems
                cd_name = Item.SubItems(1).Text
                For counter = 0 To myFD.Controls.Count - 1
                    Dim cd As ControlDefinition = CType(myFD.Controls(counter), ControlDefinition)
                    If cd.Name = cd_name Then
                        If cd_ArrayList.Contains(cd) Then
                            ' skip, already got it
                        Else
                            cd_ArrayList.Add(cd)
                        End If
                    End If
                Next
            Next

            ' Any outcome other than OK is logged at info level. myFD is not changed here.
            Dim tfChooser As New frmTargetForm(_FS, cd_ArrayList)
            If tfChooser.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Else
                PririLia.VELVIVANLogForm.info("Failed to copy controls to target form", PririLia.VELVIVANLogForm.VELVIVANLogLevel.info, "")
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Form-store constructor: the list of form names is read from the store, and the store is kept
    ''' so the copy button is shown.
    ''' </summary>
    Public Sub New(ByRef pRepository As EA.Repository, ByRef pFD As FormDefinition, pFormStore As FS_FormStore)
        MyBase.New()

        'Required for Windows Form Designer support
        InitializeComponent()

        myFD = pFD
        myRepository = pRepository

        FormNames = pFormStore.getListOfFDs()
        _FS = pFormStore

    End Sub

    ''' <summary>
    ''' Name-list constructor: with no store, copying controls to another form is unavailable.
    ''' </summary>
    Public Sub New(ByRef pRepository As EA.Repository, ByRef pFD As FormDefinition, pFormNames As IEnumerable)
        MyBase.New()

        'Required for Windows Form Designer support
        InitializeComponent()

        myFD = pFD
        myRepository = pRepository

        FormNames = pFormNames

        _FS = Nothing

    End Sub

    Private Sub afrmFormDefinition_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' Fills every field from myFD. Each step is ordered after the one that fills the lists it
    ''' selects from.
    ''' </summary>
    Private Sub frmDisplayProfile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            tbName.Text = myFD.Name
            tbFormGUID.Text = myFD.GUID
            tbDiagramGUID.Text = myFD.DiagramGUID
            tbFormHeight.Text = myFD.Height
            tbFormWidth.Text = myFD.Width
            tbFormText.Text = myFD.Tooltip
            tbNumberOfControls.Text = myFD.Controls.Count.ToString
            ' Same label format as the font dialog uses, so the box reads the same before and
            ' after an edit.
            Dim f As String = myFD.Font.Name & ", " & myFD.Font.Size & " pts, " & myFD.Font.Style.ToString
            tbFormFont.Text = f
            f = f + " - Double click to edit"
            Me.ToolTip1.SetToolTip(tbFormFont, f)
            tbFormFont.Font = myFD.Font
            cbIsActive.Checked = myFD.isActive
            tbStereotypes.Text = TypeConversions.ConvertArrayOfStereotypesIntoString(myFD.Stereotypes)

            ' The stored colour strings are shown as typed. setControlColor turns them into
            ' colours for the preview.
            tbBackColor.Text = myFD.BackColor
            tbBackColor.BackColor = ColourConversions.setControlColor(myFD.BackColor)
            tbForeColor.BackColor = ColourConversions.setControlColor(myFD.BackColor)
            tbForeColor.Text = myFD.ForeColor
            tbBackColor.ForeColor = ColourConversions.setControlColor(myFD.ForeColor)
            tbForeColor.ForeColor = ColourConversions.setControlColor(myFD.ForeColor)

            ' The columns must exist before refreshlist adds rows. lvControls_SizeChanged also
            ' skips resizing until there are three columns.
            init_lv(lvControls)
            refreshlist()

            ' setMDGList selects "EA Core Elements", which runs cbMDG_SelectedIndexChanged. That
            ' handler already refills the type combo and sets currentMDG before setEAItemList runs
            ' here.
            setMDGList()
            setEAItemList(myFD.EAFormType)

            cbUseMetaTypes.Checked = myFD.useMetaTypes
            ' An empty MDG and "EA Core Elements" both mean core mode. InitMDG and InitNonMDG run
            ' last because they select entries in the combos filled above.
            If myFD.MDG = "" Or myFD.MDG = "EA Core Elements" Then
                InitNonMDG()
            Else
                InitMDG()
            End If

            ' The image's Tag holds the file path set by the image pickers, so the path can be
            ' shown again.
            If myFD.BackImage IsNot Nothing Then
                tbBackImageFile.Text = myFD.BackImage.Tag
            End If

            If _FS Is Nothing Then
                btCopyControls.Visible = False
            Else
                btCopyControls.Visible = True
            End If

            chkDefaultScript.Checked = myFD.IncludeDefaultScript

            ' The ancestor box is shown only for element forms. btUpdate saves "" as the ancestor
            ' for any other form type.
            If myFD.EAFormType = EAFFormType.Element Then
                tbAncestor.Visible = True
                lbAncestor.Visible = True
                tbAncestor.Text = myFD.AncestorStereoType
            End If

            Me.BringToFront()
            ' With no accept button, pressing Enter does not trigger btUpdate.
            Me.AcceptButton = Nothing
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("afrmFormDefinition - load exception ", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the type combo from myFD.EAFormType, using element types or connector types for
    ''' currentMDG, and relabels the type fields to match. Other form types leave the combo
    ''' untouched.
    ''' </summary>
    Private Sub setEAItemList(pType As EAFFormType)
        Try
            If myFD.EAFormType = EAFFormType.Element Then
                setElementList()
                Me.lbFormType.Text = "Form element type"
                Me.lbMDGElement.Text = "MDG Element"
            ElseIf myFD.EAFormType = EAFFormType.Connector Then
                setConnectorList()
                Me.lbFormType.Text = "Form connector type"
                Me.lbMDGElement.Text = "MDG Connector"
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Core-mode setup: rebuilds the stereotype list box, selects the stored stereotypes and writes
    ''' them as text.
    ''' </summary>
    Private Sub InitNonMDG()
        Try
            Me.lstbStereotypes.Visible = True
            lbStereotypes.Text = "Stereotypes"
            lbFormType.Text = "Form - Element Type"
            ' Load type combo box first; its change handler refills the stereotype list, which is
            ' rebuilt below.
            cbElementType.SelectedItem = myFD.ElementType
            Me.lstbStereotypes.Items.Clear()

            Dim stereotypeString As String = ""
            ' The candidate list merges three sources without duplicates: stereotypes for the
            ' element type, the general type data, and the stored stereotypes (trimmed).
            Dim fullList As ArrayList = ElementContent.CreateElementStereotypeList(myRepository, myFD.ElementType)
            For Each st As String In ElementContent.getGeneralTypeDataForElement(myRepository, myFD.ElementType)
                If Not fullList.Contains(st) Then fullList.Add(st)
            Next

            If myFD.Stereotypes.Count > 0 Then
                For Each s As String In myFD.Stereotypes
                    s = Trim(s)
                    If Not fullList.Contains(s) Then fullList.Add(s)
                Next
            End If

            ' Sorting is done before the items are added, so the list box order is alphabetical.
            fullList.Sort()
            ' now check in stored stereotypes and flag selected items
            For Each stereotype As String In fullList
                ' Selecting an item fires lstbStereotypes_SelectedIndexChanged, which rewrites
                ' tbStereotypes. The assignment after the loop overwrites that with the stored
                ' selection.
                Dim index As Integer = lstbStereotypes.Items.Add(stereotype)
                If myFD.Stereotypes IsNot Nothing Then
                    If myFD.Stereotypes.Count > 0 Then
                        If myFD.Stereotypes.Contains(stereotype) Then
                            ' stereotype is active
                            lstbStereotypes.SetSelected(index, True)
                            stereotypeString = stereotypeString & stereotype & ","
                        End If
                    End If
                End If
                lstbStereotypes.EndUpdate()
            Next


            ' Drops the trailing comma left by the loop. For example, "x,y," (length 4) becomes
            ' Mid(…, 1, 3) = "x,y".
            If Len(stereotypeString) > 0 Then
                stereotypeString = Mid(stereotypeString, 1, Len(stereotypeString) - 1)
            End If
            tbStereotypes.Text = stereotypeString

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub

    ''' <summary>
    ''' MDG-mode setup. In this mode the type combo lists MDG types and the stereotype text shows
    ''' the stored MDG type.
    ''' </summary>
    Private Sub InitMDG()
        Try
            lstbStereotypes.Visible = False
            lbStereotypes.Text = "MDG Element Type"
            lbFormType.Text = "EA Base Element"
            tbStereotypes.Text = myFD.MDGStereotype
            ' Selecting the MDG first runs cbMDG_SelectedIndexChanged, which refills cbElementType
            ' with that MDG's types. Only after that can the stored MDG type be found and
            ' selected.
            Me.cbListOfMDGs.SelectedItem = myFD.MDG
            cbElementType.SelectedItem = myFD.MDGStereotype

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' With exactly one type the combo is filled but nothing is selected. With more than one, the
    ''' first is selected, which fires cbFormType_SelectedIndexChanged.
    ''' </summary>
    Private Sub setElementList()
        Try
            Me.cbElementType.Items.Clear()
            For Each s As String In TypeLists.CreateElementTypesList(Me.myRepository, currentMDG)
                Me.cbElementType.Items.Add(s)
            Next
            If Me.cbElementType.Items.Count > 1 Then
                Me.cbElementType.SelectedIndex = 0
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("Create new form - setElementList exception", ex.ToString)
        End Try

    End Sub

    Private Sub setConnectorList()
        Try
            Me.cbElementType.Items.Clear()
            For Each s As String In TypeLists.CreateConnectorTypesList(Me.myRepository, currentMDG)
                Me.cbElementType.Items.Add(s)
            Next
            If Me.cbElementType.Items.Count > 1 Then
                Me.cbElementType.SelectedIndex = 0
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("Create new form - setElementList exception", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' The MDG names are sorted, and "EA Core Elements" is inserted at index 0, so core mode is
    ''' always the first choice.
    ''' </summary>
    Private Sub setMDGList()
        Try
            Dim MDGList As ArrayList = MDGInformation.getArrayListOfMDGs(Me.myRepository)

            Me.cbListOfMDGs.Items.Clear()
            MDGList.Sort()
            MDGList.Insert(0, "EA Core Elements")
            For Each s As String In MDGList
                Me.cbListOfMDGs.Items.Add(s)
            Next
            ' Selecting an item fires cbMDG_SelectedIndexChanged, which sets currentMDG to "EA
            ' Core Elements".
            Me.cbListOfMDGs.SelectedItem = "EA Core Elements"

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("Create new form -  setMDGList exception", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the dialog between core and MDG mode, then refills the type combo for the new mode.
    ''' </summary>
    Private Sub cbMDG_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbListOfMDGs.SelectedIndexChanged
        Try
            Dim s As String = ""

            ' An empty name counts as core mode, as it does in btUpdate_Click. The stereotype list
            ' is refilled for whichever type is currently selected.
            If Me.cbListOfMDGs.SelectedItem.ToString = "EA Core Elements" Or Me.cbListOfMDGs.SelectedItem.ToString = "" Then
                s = ""
                disableMDGItems()
                currentMDG = "EA Core Elements"
                Dim elementType As String = CStr(cbElementType.SelectedItem)
                Call updateStereotypes(elementType)
                Me.lstbStereotypes.Visible = True
            Else
                ' have an MDG, so update combo boxes with new MDG
                Me.currentMDG = Me.cbListOfMDGs.SelectedItem.ToString()
                Dim tf As Boolean = MDGInformation.updateMDGData(currentMDG)
                If tf Then
                    currentMDG = Me.cbListOfMDGs.SelectedItem.ToString()
                    enableMDGItems()
                    Me.tbMDGElement.Text = ""
                    Me.cbElementType.Text = ""
                Else
                    currentMDG = ""
                End If
            End If
            ' Runs in both branches, so the type combo always matches the new currentMDG.
            Call setEAItemList(myFD.EAFormType)

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("Create new form -  MDG selected index changed exception", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' An empty type leaves the current stereotype list as it is.
    ''' </summary>
    Private Sub updateStereotypes(ByVal pElementType As String)
        Try
            If Not pElementType = "" Then
                ' ignore empty strings
                lstbStereotypes.Items.Clear()
                For Each s As String In ElementContent.CreateElementStereotypeList(myRepository, pElementType)
                    lstbStereotypes.Items.Add(s)
                Next
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("Create new form - updateStereotypes exception", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' In core mode a new type refills the stereotypes and resets the text to "&lt;All&gt;". In MDG
    ''' mode the matching core element or connector type is looked up and shown, and the MDG type
    ''' becomes the stereotype text.
    ''' </summary>
    Private Sub cbFormType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbElementType.SelectedIndexChanged
        Try
            Dim ElementType As String = "Class"

            If cbElementType.SelectedItem <> "" Then
                ElementType = Me.cbElementType.SelectedItem

                If Me.cbListOfMDGs.SelectedItem = "EA Core Elements" Or Me.cbListOfMDGs.SelectedItem = "" Then
                    updateStereotypes(ElementType)
                    Me.tbStereotypes.Text = "<All>"
                Else
                    If myFD.EAFormType = EAFFormType.Element Then
                        Me.tbMDGElement.Text = MDGInformation.CoreElementForMDGElementType(cbListOfMDGs.SelectedItem(), ElementType)
                        Me.tbStereotypes.Text = ElementType
                    End If
                    If myFD.EAFormType = EAFFormType.Connector Then
                        Me.tbMDGElement.Text = MDGInformation.CoreConnectorForMDGConnectorType(cbListOfMDGs.SelectedItem(), ElementType)
                        Me.tbStereotypes.Text = ElementType
                    End If
                End If
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("Create new form - Creating stereotype list exception", ex.ToString)
        End Try
    End Sub

    ' function to handle switch on behavious when non-MDG form selected
    Private Sub disableMDGItems()
        ' The stereotype text is editable again in core mode, so stereotypes can be typed as well
        ' as picked.
        Try
            lbMDGElement.Visible = False
            tbMDGElement.Visible = False
            lstbStereotypes.Visible = True
            tbStereotypes.ReadOnly = False
            lbStereotypes.Visible = True
            tbStereotypes.Visible = True
            lbFormType.Text = "Element Type"

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("disableMDGItems exception", ex.ToString)
        End Try

    End Sub

    ' function to handle switch on behavious when MDG form selected
    Private Sub enableMDGItems()
        ' In MDG mode both the core type and the stereotype are derived from the combo, so their
        ' boxes are read-only.
        Try
            lbMDGElement.Visible = True
            tbMDGElement.Visible = True
            lstbStereotypes.Visible = False

            tbStereotypes.ReadOnly = True
            lbStereotypes.Visible = False
            tbStereotypes.Visible = False

            lbFormType.Text = "MDG Type"
            lbMDGElement.Text = "EA Core Type"
            tbMDGElement.ReadOnly = True

            lbMDG.Visible = True
            cbListOfMDGs.Visible = True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("enableMDGItems exception", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the compiled help file at the topic given by the number.
    ''' </summary>
    Private Sub llEditFormDefinitions_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llEditFormDefinitions.LinkClicked
        Try
            VelriNex.HelpHelper.helpFor(Me, "eaFormsHelp.chm", 1470)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("afrmFormDefinition - get help exception", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every control definition whose name appears in the selected rows, then rebuilds the
    ''' list. The change is made to myFD straight away.
    ''' </summary>
    Private Sub btDeleteControls_Click(sender As System.Object, e As System.EventArgs) Handles btDeleteControls.Click
        Try
            Dim cd_name As String = ""
            Dim cd_ArrayList As New ArrayList()
            Dim cd_value As EA.Element = Nothing
            Dim counter As Integer

            cd_ArrayList.Clear()

            For Each Item As ListViewItem In lvControls.SelectedItems
                cd_name = Item.SubItems(1).Text
                For counter = 0 To myFD.Controls.Count - 1
                    Dim cd As ControlDefinition = CType(myFD.Controls(counter), ControlDefinition)
                    ' Each index is collected once. Matching is by name, so every control sharing a
                    ' selected row's name is deleted.
                    If cd.Name = cd_name AndAlso Not cd_ArrayList.Contains(counter) Then cd_ArrayList.Add(counter)
                Next
            Next

            ' For example, collected indices [1, 4, 2] are sorted to [1, 2, 4] and reversed to [4,
            ' 2, 1] before removal.
            If cd_ArrayList.Count > 0 Then
                ' Removing in descending index order does not shift the positions still waiting
                ' to be removed.
                cd_ArrayList.Sort()
                cd_ArrayList.Reverse()
                For Each index As Integer In cd_ArrayList
                    myFD.Controls.RemoveAt(index)
                Next
            End If

            ' Rebuilding the list also updates the control count box.
            refreshlist()

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("afrmFormDefinition - btDeleteControls_Click exception", ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' The script is stored only when the dialog returns OK. The button turns green on OK and red
    ''' on any other result, which shows the outcome of the last edit.
    ''' </summary>
    Private Sub btPreLoadScript_Click(sender As System.Object, e As System.EventArgs) Handles btPreLoadScript.Click
        Try
            Dim psd As frmPreLoadScript = New frmPreLoadScript(myFD.PreLoadScript)
            If Not (psd.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                Me.btPreLoadScript.BackColor = Red
            Else
                myFD.PreLoadScript = psd.myScript
                Me.btPreLoadScript.BackColor = Green
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the edit fields back into myFD, then closes with DialogResult.Yes. If the width or
    ''' height text is not numeric, CInt throws and the Catch reports it; the form stays open, and
    ''' the tooltip assigned before the failure keeps its new value.
    ''' </summary>
    Private Sub btUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUpdate.Click
        Try
            myFD.Tooltip = Me.tbFormText.Text
            myFD.Width = CInt(Me.tbFormWidth.Text)
            myFD.Height = CInt(Me.tbFormHeight.Text)

            ' Text that passes IfLooksLikeColor is saved as typed. Otherwise the colour actually
            ' shown on the box is saved as a six-digit hex string.
            If ColourConversions.IfLooksLikeColor(tbBackColor.Text) Then
                myFD.BackColor = Me.tbBackColor.Text
            Else
                myFD.BackColor = ColourConversions.saveSDColorAsRGB6HEXString(tbBackColor.BackColor)
            End If

            If ColourConversions.IfLooksLikeColor(tbForeColor.Text) Then
                myFD.ForeColor = Me.tbForeColor.Text
            Else
                myFD.ForeColor = ColourConversions.saveSDColorAsRGB6HEXString(tbForeColor.ForeColor)
            End If

            myFD.Font = tbFormFont.Font
            myFD.useMetaTypes = cbUseMetaTypes.Checked
            ' If the type box is empty, the update method shows a message and this method returns.
            ' Values assigned above stay in myFD, DialogResult is not set and the form stays open.
            If Me.cbListOfMDGs.Text = "" Or Me.cbListOfMDGs.Text = "EA Core Elements" Then
                updateNonMDG()
                If cbElementType.Text = "" Then Exit Sub
            Else
                updateMDG()
                If Me.tbMDGElement.Text = "" Then Exit Sub
            End If

            myFD.isActive = cbIsActive.Checked
            ' The modified time is stamped only on a completed update.
            myFD.Modified = VelriNex.TypeConversions.convertDateToString(System.DateTime.Now)

            If Not tbName.Text = myFD.Name Then myFD.Name = tbName.Text

            myFD.IncludeDefaultScript = chkDefaultScript.Checked

            ' The ancestor stereotype is kept only for element forms. Connector forms store "".
            myFD.AncestorStereoType = If(myFD.EAFormType = EAFFormType.Element, Me.tbAncestor.Text, "")


            Me.DialogResult = Windows.Forms.DialogResult.Yes
            Me.Close()

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("afrmFormDefinition - Exception with form update", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Core-mode save: stores the type, currentMDG and the stereotype text, and clears the MDG
    ''' type.
    ''' </summary>
    Private Sub updateNonMDG()
        Try
            If cbElementType.Text = "" Then
                MsgBox("Please select an Element TYpe", MsgBoxStyle.SystemModal)
                Exit Sub
            End If
            myFD.ElementType = cbElementType.Text
            myFD.MDG = currentMDG
            myFD.MDGStereotype = ""

            Dim stereotypeString As String = tbStereotypes.Text

            ' "<All>" is a display marker only. It is converted as an empty string, so the marker
            ' itself is never stored.
            If stereotypeString = "<All>" Then stereotypeString = ""

            myFD.Stereotypes = TypeConversions.ConvertStereotypesInStringToArrayList(stereotypeString)

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' MDG-mode save: the core type shown in tbMDGElement becomes ElementType, and the MDG type
    ''' picked in the combo becomes MDGStereotype.
    ''' </summary>
    Private Sub updateMDG()
        Try
            If Me.tbMDGElement.Text = "" Then
                MsgBox("Please select an MDG Element Type", MsgBoxStyle.SystemModal)
                Exit Sub
            End If
            myFD.ElementType = tbMDGElement.Text
            myFD.MDGStereotype = cbElementType.Text
            myFD.MDG = currentMDG

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closes without copying the edit fields back. Only btUpdate sets DialogResult.Yes, and
    ''' changes already made to myFD by the controls list, script or image handlers remain.
    ''' </summary>
    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Mirrors the list box selection into tbStereotypes. No selection, or a selection that
    ''' includes "&lt;All&gt;", shows "&lt;All&gt;".
    ''' </summary>
    Private Sub lstbStereotypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstbStereotypes.SelectedIndexChanged
        Try
            Dim al As ArrayList = New ArrayList

            For Each s As String In Me.lstbStereotypes.SelectedItems
                al.Add(s)
            Next
            ' list vuide so allow <All> option
            If al.Count = 0 Then al.Add("<All>")

            If al.Contains("<All>") Then
                Me.tbStereotypes.Text = "<All>"
            Else
                Me.tbStereotypes.Text = TypeConversions.ConvertArrayOfStereotypesIntoString(al)
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("afrmFormDefinition -lstbStereotypes_SelectedIndexChanged exception", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the three list columns, each a third of the list width. For example, a width of 600
    ''' gives 600 / 12 = 50, and 50 × 4 = 200 per column.
    ''' </summary>
    Private Sub init_lv(ByVal plv As ListView)
        Try
            ' Clear any columns set in the Designer.
            plv.Columns.Clear()
            plv.Items.Clear()
            plv.Visible = True

            plv.View = View.Details

            plv.GridLines = True

            'width
            Dim lineWidth As Integer = plv.Width
            lineWidth = CInt(lineWidth / 12)

            ' need to strech out the items
            Dim objColHdr As Object
            objColHdr = plv.Columns.Add("Control Type")
            objColHdr.Width = lineWidth * 4
            objColHdr = plv.Columns.Add("Name")
            objColHdr.Width = lineWidth * 4
            objColHdr = plv.Columns.Add("Value")
            objColHdr.Width = lineWidth * 4

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("afrmFormDefinition - initialise list exception ", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rows follow myFD.Controls in order. The up and down buttons rely on row index N being
    ''' control index N.
    ''' </summary>
    Private Sub refreshlist()
        Try
            lvControls.Items.Clear()
            For Each p As ControlDefinition In myFD.Controls
                'load up the control types listview 
                Dim item As ListViewItem = Me.lvControls.Items.Add(p.ControlType)
                item.SubItems.Add(p.Name)
                item.SubItems.Add(p.Value)
            Next
            Me.tbNumberOfControls.Text = myFD.Controls.Count

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("afrmFormDefinition - refresh list exception", ex.ToString)
        End Try

    End Sub

    Private Sub lvControls_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lvControls.ColumnClick
        Try
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Edit form - list of controls Listview sort exception", ex.ToString)
        End Try
        Me.sorting = False
    End Sub

    ''' <summary>
    ''' Opens the editor for the first control whose name matches the Name column of the first
    ''' selected row. With duplicate names, only the first match is edited.
    ''' </summary>
    Private Sub lvControls_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvControls.DoubleClick

        Try
            Dim ListItemName As String
            Dim itemData As Object
            itemData = sender.Items(sender.selectedindices.item(0)).subitems
            ListItemName = itemData.item(1).text

            For Each p As ControlDefinition In myFD.Controls
                If p.Name = ListItemName Then
                    If editCd(p) Then
                        Call refreshlist()
                    End If
                    Exit For
                End If
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("afrmFormDefinition - double click listview item exception ", ex.ToString)
        End Try

    End Sub


    Private Function editCd(ByRef pCD As ControlDefinition) As Boolean
        Try
            Dim pECD As frmEditControlDefinition = New frmEditControlDefinition(Me.myRepository, pCD, myFD, FormNames)
            ' ShowDialog does not dispose the form it shows, so it is disposed here explicitly.
            pECD.ShowDialog()
            pECD.Dispose()
            ' Returns True whenever the dialog opens and closes without an exception, whatever the
            ' dialog result. The caller therefore refreshes the list after every edit.
            Return True

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Keeps the columns at 4:4:4 of the list width. For example, a width of 605 gives CInt(605 /
    ''' 12) = 50, so each column is 200 wide.
    ''' </summary>
    Private Sub lvControls_SizeChanged(sender As Object, e As System.EventArgs) Handles lvControls.SizeChanged
        Try
            If sender.GetType().Name = "ListView" Then
                Dim lv As ListView = CType(sender, ListView)
                Dim ci As Object = sender.width

                'do not use current column width as will cause self referencing loop
                Dim itemWidth As Integer = sender.Width

                itemWidth = CInt(itemWidth / (CType(AFWidth, Integer) + CType(ETWidth, Integer) + CType(SWidth, Integer)))
                ' preliminary checks to ensure column widths not nothing 
                ' case when column widths not yet initialised
                If lv.Columns.Count < 3 Then
                    ' The handler can run before init_lv has added the columns, so it returns
                    ' until all three exist.
                    Exit Sub
                End If

                lv.Columns.Item(0).Width = CType(AFWidth, Integer) * itemWidth
                lv.Columns.Item(1).Width = CType(SWidth, Integer) * itemWidth
                lv.Columns.Item(2).Width = CType(ETWidth, Integer) * itemWidth
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Edit form - list of controls Listview SizeChanged", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Moves only the first selected row and its control definition up one place, keeping the list
    ''' and myFD.Controls in step. With no selection, Item(0) throws and the Catch reports it.
    ''' </summary>
    Private Sub btlvUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btlvUp.Click
        Try
            Dim SelectedlvItem As ListViewItem = lvControls.SelectedItems.Item(0)
            Dim index As Integer = SelectedlvItem.Index
            If index > 0 Then
                lvControls.Items.RemoveAt(index)
                lvControls.Items.Insert(index - 1, SelectedlvItem)

                Dim ctrlDef As ControlDefinition = CType(myFD.Controls(index), ControlDefinition)
                myFD.Controls.RemoveAt(index)
                myFD.Controls.Insert(index - 1, ctrlDef)
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' The move is skipped for the last row. For example, with 5 rows, index 4 is not below 4, so
    ''' nothing moves.
    ''' </summary>
    Private Sub btlvDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btlvDown.Click
        Try
            Dim SelectedlvItem As ListViewItem = lvControls.SelectedItems.Item(0)
            Dim index As Integer = SelectedlvItem.Index
            If index < lvControls.Items.Count - 1 Then
                lvControls.Items.RemoveAt(index)
                lvControls.Items.Insert(index + 1, SelectedlvItem)

                Dim ctrlDef As ControlDefinition = CType(myFD.Controls(index), ControlDefinition)
                myFD.Controls.RemoveAt(index)
                myFD.Controls.Insert(index + 1, ctrlDef)
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Updates the preview while the user types. Text that does not pass IfLooksLikeColor leaves
    ''' the previous colours in place.
    ''' </summary>
    Private Sub tbBackColor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbBackColor.TextChanged
        Try
            Dim backColor As String = Me.tbBackColor.Text
            If ColourConversions.IfLooksLikeColor(backColor) Then
                Me.tbBackColor.BackColor = ColourConversions.setControlColor(backColor)
                Me.tbForeColor.BackColor = ColourConversions.setControlColor(backColor)
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub


    ''' <summary>
    ''' Text-colour counterpart of tbBackColor_TextChanged: a recognised colour is applied to the
    ''' text of both boxes.
    ''' </summary>
    Private Sub tbForeColor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbForeColor.TextChanged
        Try
            Dim foreColor As String = Me.tbForeColor.Text

            If ColourConversions.IfLooksLikeColor(foreColor) Then
                Me.tbBackColor.ForeColor = ColourConversions.setControlColor(foreColor)
                Me.tbForeColor.ForeColor = ColourConversions.setControlColor(foreColor)
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' The dialog starts from the stored image path when there is one. The picked file is loaded
    ''' into myFD.BackImage at once, and its path is kept in the image's Tag and in the text box.
    ''' </summary>
    Private Sub tbBackImageFile_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbBackImageFile.DoubleClick
        Try
            Dim fdlg As New OpenFileDialog()
            fdlg.Filter = "All files (*.*)|*.*"
            fdlg.FilterIndex = 1
            fdlg.FileName = "Select background image file"

            If myFD.BackImage IsNot Nothing Then
                If myFD.BackImage.Tag <> "" Then fdlg.FileName = Me.myFD.BackImage.Tag
            End If

            fdlg.RestoreDirectory = True
            fdlg.CheckFileExists = True

            Dim rslt As DialogResult = fdlg.ShowDialog()

            If rslt = Windows.Forms.DialogResult.OK Then
                If FileFunctions.VELVIVAN_CheckFileExists(fdlg.FileName) = True Then
                    myFD.BackImage = System.Drawing.Image.FromFile(fdlg.FileName)
                    Me.tbBackImageFile.Text = fdlg.FileName
                    Me.myFD.BackImage.Tag = CType(fdlg.FileName, System.Object)
                End If
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same image picking as the text-box double-click, but the path shown in tbBackImageFile is
    ''' left unchanged.
    ''' </summary>
    Private Sub btSelectFormBackImage_Click(sender As System.Object, e As System.EventArgs) Handles btSetFormBackImage.Click
        Try
            Dim fdlg As New OpenFileDialog()
            fdlg.Filter = "All files (*.*)|*.*"
            fdlg.FilterIndex = 1
            fdlg.FileName = "Select background image file"

            If myFD.BackImage IsNot Nothing Then
                If myFD.BackImage.Tag <> "" Then fdlg.FileName = CType(Me.myFD.BackImage.Tag, String)
            End If

            fdlg.RestoreDirectory = True
            fdlg.CheckFileExists = True

            Dim rslt As DialogResult = fdlg.ShowDialog()

            If rslt = Windows.Forms.DialogResult.OK Then
                If FileFunctions.VELVIVAN_CheckFileExists(fdlg.FileName) = True Then
                    myFD.BackImage = System.Drawing.Image.FromFile(fdlg.FileName)
                    Me.myFD.BackImage.Tag = CType(fdlg.FileName, System.Object)

                End If
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub

    ''' <summary>
    ''' Only removes the image from myFD. When the dialog next loads, the image path box stays empty
    ''' because there is no image.
    ''' </summary>
    Private Sub btClearFormBackImage_Click(sender As System.Object, e As System.EventArgs) Handles btClearFormBackImage.Click
        Try
            If myFD.BackImage IsNot Nothing Then
                myFD.BackImage = Nothing
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

End Class
