Option Explicit On

Imports System.Xml
Imports System.IO
Imports EA
Imports System.Collections.Generic
Imports eaFormslibrary.ControlProperties


Namespace FDCDEditing
Partial Friend Class frmDGInformation
    'frmDGINformation 
    Dim currentMDG As String = ""
    ' Current MDG selected by user for data grid
    Friend myDGDefinition As DGDefinition = New DGDefinition

    ' Current data grid data grid definition

    ' Constants for data grid definition table
    Const colidxIndexName As Integer = 0                    '   column index for data grid column name
    Const colidxIDataSource As Integer = 1
    Const colidxType As Integer = 2
    Const colidxComboBoxValues As Integer = 3
    Const colidxComboBoxDefault As Integer = 4
    Const colidxReadOnly As Integer = 5
    Const minColWidthPercent As Integer = 1
    ''' <summary>
    ''' Floor in pixels for a stored width; recorded widths at or below it are not used when the
    ''' preview is built.
    ''' </summary>
    Const minColWidth As Integer = 10

    Dim colValues_DataSourceColumn As DataGridViewComboBoxColumn
    Dim colValues_types As DataGridViewComboBoxColumn
    Dim myDG As DataGridView = Nothing ' current data grid to be used in editing and amending
    Dim myDGSelectedRow As DataGridViewRow = Nothing
    Const cMnuDeleteRow As String = "Delete row"
    Const cMnuRowUp As String = "Move row up"
    Const cMnuRowDown As String = "Move row down"
    ''' <summary>
    ''' Keyed by list view column index, with widths in pixels. The save copies each entry into the
    ''' DGColumn with the same index.
    ''' </summary>
    Dim columnWidths As New Dictionary(Of Integer, UInteger) ' holds a history of the column widths as they will alter depending on user resiza

    Dim lvNumberOfColumns As UInteger = 0
    ''' <summary>
    ''' True from setLVColumnWidths until the caller clears it; while it is True,
    ''' lv1_ColumnWidthChanged returns at once.
    ''' </summary>
    Dim initflag As Boolean = False ' Flag used to indicate do not perform column width reset processing
    ''' <summary>
    ''' True while widths are being changed in code; lv1_ColumnWidthChanged returns at once while it
    ''' is set.
    ''' </summary>
    Dim processingFlag As Boolean = False ' Flag used to indicate if last colum width change was forced by an external action else set to zero (by user)

    ' Flag used to avoid re-entrancy problem on Listview column width change event and which is raised
    ' by system forced resize and the screen resize event


    Friend Sub New(ByRef pControlDefinition As eaFormslibrary.ControlProperties.DataGridViewProperties,
            Optional ByVal pTitle As String = "Add Data Grid")
        InitializeComponent()
        ' The definition object is kept; the save writes the grid name into it.
        _ControlDefinition = pControlDefinition    ' definition of data grid passed by main caller code
        Text = pTitle
    End Sub

    Private Sub frmDGInformation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The MDG list is filled first. Its selection of "EA Core Elements" already runs
        ' cbMDG_SelectedIndexChanged before initialiseTableDefinitions, so that handler's data
        ' source refresh finds no cached column and leaves the grid alone.
        setMDGList(cbMDGs)

        setElementList(cbElementTypes, currentMDG)

        ' Must run before updateDefinitionFromETandST below, which fills the data source column
        ' cached here.
        initialiseTableDefinitions(dgElements)
        ' Set up Data Grid definition table
        Try


            ' DirectCast throws if the stored object is not a DGDefinition. The Catch then logs
            ' it, and the rest of the load is skipped.
            If _ControlDefinition.DGDefinition Is Nothing Then
                myDGDefinition = New DGDefinition
            Else
                myDGDefinition = DirectCast(_ControlDefinition.DGDefinition, DGDefinition)
            End If

            If myDGDefinition.DGName <> "" Then
                tbDGName.Text = myDGDefinition.DGName
            End If
            ' re-display any existing data
            If myDGDefinition.triplets Is Nothing Then
                ' An empty target lets the code below read blank fields instead of failing on
                ' Nothing.
                myDGDefinition.triplets = New DGTarget
            End If


            Dim WorkingTriplet As DGTarget = myDGDefinition.triplets


            ' If the text matches a list item, that item is selected and
            ' cbMDG_SelectedIndexChanged runs now. The layout lines that follow then set
            ' visibility again for the saved target.
            cbMDGs.Text = WorkingTriplet.MDG

            lbElementTypes.Text = "Element Type(s)"
            lbElementTypes.Visible = True
            cbElementTypes.Visible = True

            cbMainStereotype.Visible = True
            lbMDGElement.Visible = True
            lbStereotypes.Text = "Stereotypes"
            lstbStereotypes.SelectionMode = SelectionMode.MultiSimple
            lbAvailableStereotypes.Text = "Available stereotypes"

            lbSearchTerm.Visible = False
            tbSearchTerm.Visible = False

            ' An empty MDG is treated the same as EA Core Elements, matching the save.
            Select Case WorkingTriplet.MDG
                Case "EA Core Elements", ""
                    ' Reloading the element list clears the selection and picks the first entry,
                    ' so the saved element type has to be selected after it.
                    setElementList(cbElementTypes, currentMDG)

                    cbElementTypes.SelectedItem = WorkingTriplet.ElementType
                    updateStereotypesInListBox(WorkingTriplet.ElementType, lstbStereotypes, cbMainStereotype)
                    ' Selecting the main stereotype also ticks it in lstbStereotypes through
                    ' cbMainStereotype_SelectedIndexChanged.
                    cbMainStereotype.SelectedItem = WorkingTriplet.MainStereotype
                    tbStereotypes.Text = WorkingTriplet.Stereotype
                    SetSelectedInListBox(lstbStereotypes, VelriNex.util.CSVArrayListConversion.convertCSVtoArrayList(WorkingTriplet.Stereotype))

                Case "EA Search"
                    lbElementTypes.Text = "Search"
                    lstbStereotypes.SelectionMode = SelectionMode.One
                    lbElementTypes.Visible = False
                    cbElementTypes.Visible = False
                    lbMDGElement.Visible = False
                    cbMainStereotype.Visible = False
                    lbStereotypes.Text = "Search"
                    lbAvailableStereotypes.Text = "Available searches"
                    updateSearchesInListBox(lstbStereotypes)
                    tbStereotypes.Text = WorkingTriplet.Stereotype
                    lbSearchTerm.Visible = True
                    tbSearchTerm.Visible = True
                    ' For a search target, MainStereotype holds the search term, not a stereotype.
                    tbSearchTerm.Text = WorkingTriplet.MainStereotype
                Case "Attribute"
                    currentMDG = "EA Core Elements"     ' Attributes are using in MDG element type
                    Dim myelementType As String = cbElementTypes.SelectedItem
                    updateStereotypesInListBox(myelementType, lstbStereotypes, cbMainStereotype)
                    cbStereotypes.Text = "<All>"
                    ' For an attribute target, the element type comes from the form's own item
                    ' type, not from the saved triplet.
                    cbElementTypes.Text = EFCP.eaf_FD.FormEAItemType
                    cbElementTypes.SelectedItem = EFCP.eaf_FD.FormEAItemType

                Case Else

                    ' For an MDG target, ElementType holds the core element type and
                    ' MainStereotype holds the MDG type, which is what cbElementTypes lists in
                    ' this mode.
                    setListBoxWithMDGStereotypes(EFCP.eaf_Repository, WorkingTriplet.ElementType, WorkingTriplet.MDG, lstbStereotypes)
                    setElementList(cbElementTypes, currentMDG)
                    lbElementTypes.Text = "MDG Type(Stereotype)"
                    cbElementTypes.SelectedItem = WorkingTriplet.MainStereotype
                    cbElementTypes.SelectedText = WorkingTriplet.MainStereotype
                    cbMainStereotype.Visible = False
                    tbMDGCoreElement.Text = WorkingTriplet.ElementType
                    tbStereotypes.Text = WorkingTriplet.Stereotype
            End Select
            ' if control has values defined in combo boxes then add them to the control

            ' See if we have a column set up - if not just populate list view as is.
            If myDGDefinition.columns IsNot Nothing Then
                ' Key into columnWidths, following the order in which rows are added to the grid.
                Dim lvColIdx As Integer = 0
                For Each column As DGColumn In myDGDefinition.columns
                    Dim theColumnName As String = column.ColumnName
                    Dim theDataField As String = column.DataField
                    Dim theColumnType As String = ""
                    Dim theComboBoxValues As String = ""
                    Dim theComboBoxDefaultValue As String = ""
                    Dim isReadOnly As Boolean = False

                    ' A width of 1 or less, including an unset 0, is replaced by minColWidth (10
                    ' pixels).
                    If column.width > 1 Then ' we have a valid number there but if not set to minimum width
                        columnWidths.Add(lvColIdx, column.width)
                    Else
                        columnWidths.Add(lvColIdx, minColWidth)
                    End If
                    ' Stored codes map to the names used in the Display type column: DGTB is
                    ' TextBox, DGCB is ComboBox, DGXB is CheckBox. The save maps them back.
                    Select Case column.columnType
                        Case "DGTB"
                            theColumnType = "TextBox"
                            theComboBoxValues = Nothing
                            theComboBoxDefaultValue = ""
                        Case "DGCB" ' ComboBox
                            theColumnType = "ComboBox"
                            theComboBoxValues = column.ComboBoxDatavalues ' build a list object sn send to combo box
                            theComboBoxDefaultValue = column.ComboBoxDefaultValue
                        Case "DGXB"
                            theColumnType = "CheckBox"
                            theComboBoxValues = Nothing
                            theComboBoxDefaultValue = ""
                        Case Else
                            columnWidths.Remove(lvColIdx)
                            Continue For    ' unknown type so go on to next column
                    End Select
                    ' Despite its name, this flag goes into the last cell, the sort column. The
                    ' read-only value comes from column.isReadOnly.
                    If myDGDefinition.SortColumn = theColumnName Then
                        isReadOnly = True
                    End If
                    ' Values must follow the column order given to dgElements in the designer:
                    ' name, source, type, combo values, combo default, read only, sort.
                    dgElements.Rows.Add(theColumnName, theDataField, theColumnType, theComboBoxValues, theComboBoxDefaultValue, column.isReadOnly, isReadOnly)
                    lvColIdx += 1
                Next
            End If
            ' Fills the data source column for the current target and replaces
            ' myDGDefinition.triplets with one built from the controls. The save rebuilds the
            ' triplet anyway.
            updateDefinitionFromETandST(False)
            InitialiseLV(lv1, dgElements)
            ' InitialiseLV leaves initflag True. Clearing it here lets the width changes made by
            ' the next call, and later resizes, reach lv1_ColumnWidthChanged.
            initflag = False    ' Reset flag enable sizes of columns to be calculate
            calculateAndSetLVColumnWidths(lv1, columnWidths) ' Calculate any column widths and generally tidy up the screen real estate
        Catch ex As Exception
            pririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try


    End Sub

    '   Purpose: Set up MDG option list based
    Private Sub setMDGList(ByVal pCB As ComboBox)
        Try
            Dim myMDGList As ArrayList = VelriNex.MDG.MDGInformation.getArrayListOfMDGs(EFCP.eaf_Repository)  'convert to ArrayList from string collection
            pCB.Items.Clear()
            myMDGList.Sort()
            ' Inserted after sorting so that EA Core Elements stays first. EA Search and Attribute
            ' are appended after the sorted MDGs.
            myMDGList.Insert(0, "EA Core Elements")
            For Each theMDG As String In myMDGList
                pCB.Items.Add(theMDG)
            Next
            pCB.Items.Add("EA Search")
            ' Attribute is offered only when the form itself edits a Class or an Enumeration.
            If EFCP.eaf_FD.FormEAItemType = "Class" Or EFCP.eaf_FD.FormEAItemType = "Enumeration" Then
                pCB.Items.Add("Attribute")
            End If
            ' The list was just cleared, so this selection always raises SelectedIndexChanged.
            pCB.SelectedItem = "EA Core Elements"
        Catch ex As Exception
            PririLia.velvivanLogger.reportApplicationError("Create new form -  setMDGList exception", ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Purpose: Set up ElementTypes for Class type selection list ( given MDG)
    ''' </summary>
    ''' <param name="pCB">combo to set up</param>
    ''' <param name="pMDG">MDG used to create elements</param>
    ''' <remarks></remarks>
    Private Sub setElementList(ByVal pCB As ComboBox, ByVal pMDG As String)
        Try
            pCB.Items.Clear()
            For Each theElementType As String In reference.ReferenceTypeLists.CreateElementTypesList(EFCP.eaf_Repository, pMDG)
                pCB.Items.Add(theElementType)
            Next
            ' With a single entry nothing is selected. The selection is made on cbElementTypes,
            ' which every call here passes as pCB.
            If pCB.Items.Count > 1 Then
                cbElementTypes.SelectedIndex = 0
            End If
        Catch ex As Exception
            PririLia.velvivanLogger.reportApplicationError("Create new form - setElementList exception", ex.ToString)
        End Try

    End Sub

    '   initialiseTableDefinitions
    '       Purpose:    Initialise table definitions for the tables that allow us to set up the Types, Sub types, possible values and Screen contents
    Private Sub initialiseTableDefinitions(ByVal pDGElements As DataGridView)
        Try
            If pDGElements.Rows IsNot Nothing Then   ' if rows are present then remove all rows (except first one which has the headeirng and last row)
                ' We will be adding the rows which will include the headers.
                For loopCount As Integer = 1 To pDGElements.Rows.Count - 2
                    If loopCount < 1 Or loopCount > pDGElements.Rows.Count - 1 Then Exit For ' check if we have exceeded the bounds of the dgv - this can happen if a xmlv file is invalid
                    pDGElements.Rows.RemoveAt(loopCount)
                Next
            End If


            ' Cached for updateDataSourceSelections; these indices must match the designer's
            ' column order.
            colValues_DataSourceColumn = pDGElements.Columns(colidxIDataSource)
            colValues_types = pDGElements.Columns(colidxType)

            ' The save, SelectionChanged and CurrentCellDirtyStateChanged handlers test for these
            ' exact strings. Items are appended, so a second call would list them twice.
            colValues_types.Items.Add("TextBox")
            colValues_types.Items.Add("ComboBox")

            colValues_types.Items.Add("CheckBox")


        Catch ex As Exception
            pririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub

    '   Save definition
    '       Purpose: Prepare data for use by save definition button
    Private Sub btSaveDefinition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSaveDefinition.Click
        Try
            ' Set before any width is read or the dialog closes, so ColumnWidthChanged events
            ' raised meanwhile are ignored. It is cleared on the empty-name exit so that the
            ' still-open dialog keeps reacting to resizing.
            processingFlag = True ' Stop reaction to column width events due to system resize
            If tbDGName.Text = "" Then
                VelriNex.eafMsgBox.say("Please enter a Data grid name", MsgBoxStyle.OkOnly, MsgBoxStyle.Question, "Data grid name", 0)
                processingFlag = False
                Exit Sub
            End If
            ' The loaded definition is discarded and everything is rebuilt from the controls. If
            ' no row is ticked for sorting, SortColumn keeps DGDefinition's default.
            myDGDefinition = New DGDefinition
            myDGDefinition.DGName = tbDGName.Text
            _ControlDefinition.name = tbDGName.Text

            Dim newTriplet As DGTarget = New DGTarget

            ' "<All>" defaults that the branches below replace. The Attribute branch writes
            ' "Attribute" into all three fields instead.
            newTriplet.Stereotype = "<All>"
            newTriplet.MainStereotype = "<All>"
            newTriplet.MDG = cbMDGs.SelectedItem
            ' SelectedItem is an Object compared late-bound. With nothing selected it compares
            ' equal to "", so that case is saved as EA Core Elements data.
            If cbMDGs.SelectedItem = "" Or cbMDGs.SelectedItem = "EA Core Elements" Then
                newTriplet.ElementType = cbElementTypes.SelectedItem
                newTriplet.Stereotype = tbStereotypes.Text
                newTriplet.MainStereotype = cbMainStereotype.SelectedItem
            ElseIf cbMDGs.SelectedItem = "EA Search" Then
                ' For a search target, ElementType is the marker "EA Search", Stereotype holds the
                ' chosen search name and MainStereotype holds the search term. The load reads them
                ' back from the same slots.
                newTriplet.ElementType = "EA Search"
                newTriplet.Stereotype = tbStereotypes.Text
                newTriplet.MainStereotype = tbSearchTerm.Text
            ElseIf cbMDGs.SelectedItem = "Attribute" Then
                newTriplet.ElementType = "Attribute"
                newTriplet.Stereotype = "Attribute"
                newTriplet.MainStereotype = "Attribute"
            Else
                ' For an MDG target, the core element type comes from the read-only text box and
                ' the MDG type in cbElementTypes goes into MainStereotype. This mirrors the Case
                ' Else branch of the load.
                newTriplet.ElementType = tbMDGCoreElement.Text
                newTriplet.Stereotype = tbStereotypes.Text
                newTriplet.MainStereotype = cbElementTypes.SelectedItem
            End If

            myDGDefinition.triplets = newTriplet


            ' Set up last column width
            Dim totalWidths As Integer = 0

            ' Sum of all list view columns except the last. For example, columns of 300 and 250
            ' pixels in a 958-pixel, three-column view leave 408 for the last column.
            For idx As Integer = 0 To lv1.Columns.Count - 2
                totalWidths = totalWidths + lv1.Columns(idx).Width
            Next
            ' update column width to last column
            columnWidths(lv1.Columns.Count - 1) = lv1.Width - totalWidths

            ' colidx advances only for rows that have a name, so named rows get consecutive
            ' indices matching the list view columns built from the same rows.
            Dim colidx As Integer = 0

            For Each csr As DataGridViewRow In dgElements.Rows
                Dim theColumnName As String = csr.Cells(0).Value
                ' Blank names, including the grid's new-row placeholder, are not saved and do not
                ' use up a width index.
                If theColumnName = "" Then
                    Continue For    ' skip to next row if no column name (we will not stop until the end oif the datagrid columns)
                End If
                Dim column As New DGColumn
                If csr.Cells(1) IsNot Nothing Then
                    column.DataField = csr.Cells(1).Value
                End If
                If csr.Cells(0) IsNot Nothing Then
                    column.ColumnName = csr.Cells(0).Value
                    ' A column with no recorded width keeps DGColumn's default width; the load
                    ' treats a width of 1 or less as minColWidth.
                    If columnWidths.ContainsKey(colidx) Then
                        column.width = columnWidths(colidx)
                    End If
                End If
                ' Convert.ToBoolean turns an unset cell (Nothing) into False. CellValueChanged
                ' keeps at most one row ticked, so at most one row sets SortColumn.
                Dim csr_SortData As Boolean = Convert.ToBoolean(csr.Cells("DGSortColumn").Value)
                If csr_SortData = True Then
                    myDGDefinition.SortColumn = csr.Cells("colName").Value
                End If
                ' Reverse of the load mapping. An empty or unknown display type is saved as a text
                ' box (DGTB), and combo values are kept only for DGCB.
                Select Case csr.Cells(2).Value
                    Case "TextBox"
                        column.columnType = "DGTB"
                        column.ComboBoxDatavalues = ""
                        column.ComboBoxDefaultValue = ""
                    Case "ComboBox"
                        column.columnType = "DGCB"
                        If csr.Cells(3) IsNot Nothing Then
                            column.ComboBoxDatavalues = csr.Cells(3).Value
                        End If
                        If csr.Cells(4) IsNot Nothing Then
                            column.ComboBoxDefaultValue = csr.Cells(4).Value
                        End If
                    Case "CheckBox"
                        column.columnType = "DGXB"
                        column.ComboBoxDatavalues = ""
                        column.ComboBoxDefaultValue = ""
                    Case Else
                        column.columnType = "DGTB"
                        column.ComboBoxDatavalues = ""
                        column.ComboBoxDefaultValue = ""
                End Select
                column.isReadOnly = False ' set up defsult not read only
                ' A package.IsVersionControlled source is always saved read-only, whatever the
                ' check box says.
                If csr.Cells(5).Value Or csr.Cells(1).Value = "package.IsVersionControlled" Then
                    column.isReadOnly = True
                End If
                If myDGDefinition.columns Is Nothing Then   ' if not set up any column information so far then set up a new object
                    myDGDefinition.columns = New List(Of DGColumn)
                End If
                myDGDefinition.columns.Add(column)
                colidx += 1
            Next
            ' The caller reads the result through DialogResult and myDGDefinition after Close.
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
            processingFlag = False
        Catch ex As Exception
            pririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub

    '    Cancel button has been clicked to exit without saving and data entered in form will be ignored
    Private Sub btCancelForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancelForm.Click
        '    Exit form
        Try
            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            pririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub

    '   UPdate data source dropdown lists from those offered by DataSource
    '   Purpose: Update combo lists used in the databrid which provide us with the data
    Private Sub updateDataSourceSelections(ByVal pComboBoxColumn As DataGridViewComboBoxColumn,
                                           ByVal pSelectedElementType As String,
                                           ByVal pSelectedMDG As String)

        Try

            Dim lstDsource As System.Collections.ArrayList = Nothing
            Dim lstTV As System.Collections.ArrayList = Nothing
            ' Attribute sources apply only when the target is "Attribute" and the element type is
            ' Class or Enumeration. Every other case lists element sources.
            If (pSelectedElementType = "Class" Or pSelectedElementType = "Enumeration") And pSelectedMDG = "Attribute" Then   ' attributes have a different type of taggedvalue model
                lstDsource = eaFormslibrary.reference.EADataSources.getContentSourcesForAttributes
                lstTV = VelriNex.velvivanObject.velvivanAttributeTaggedValues.getListOfTaggedValuesForAttribute(EFCP.eaf_Repository, pSelectedElementType, "")
            Else
                lstDsource = eaFormslibrary.reference.EADataSources.getContentSourcesForBasicElements
                If pSelectedElementType = "Package" Then
                    ' Offered for packages only; the save forces this source to read-only.
                    lstDsource.Add("package.IsVersionControlled")   ' Not in reserved keywords for EA Core elements
                End If
                lstTV = VelriNex.velvivanObject.velvivanElementTaggedValues.getListOfTaggedValuesForElement(EFCP.eaf_Repository, pSelectedElementType, pSelectedMDG)
            End If

            If pComboBoxColumn IsNot Nothing Then
                ' Cell values that are not in the new list then raise DataError, which
                ' dgElements_DataError absorbs.
                pComboBoxColumn.Items.Clear()
                For Each theSourceItem As String In lstDsource  ' Add datasources
                    pComboBoxColumn.Items.Add(theSourceItem)
                Next
                ' Tagged values are prefixed "TV." so they can be told apart from element fields
                ' in the same list.
                If pSelectedElementType <> "" Then
                    For Each theTV As String In lstTV ' Add tagged values for selected elementtype
                        pComboBoxColumn.Items.Add("TV." & theTV)
                    Next
                End If

            End If


        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")

        End Try

    End Sub

    ' Update if the datasource column (contains definitions for data fields or Taggedvalues)
    '   Purpose: Handle datasource processing
    Private Sub dgElements_DataError(ByVal sender As Object,
                                     ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) _
                                     Handles dgElements.DataError
        ' Handling this event stops DataGridView from showing its default error dialog for cell
        ' values missing from a combo list.
        Try

        Catch ex As Exception
            pririLia.velvivanLogger.reportException("Data error exception " & ex.ToString, "")
        End Try
    End Sub

    '   Purpose: Handle combo box should it be selected
    Private Sub dgElements_SelectionChanged(ByVal sender As System.Object,
                                            ByVal e As System.EventArgs) Handles dgElements.SelectionChanged
        Try

            If TypeOf sender.currentCell Is DataGridViewComboBoxCell Then
                Dim YourComboBox As DataGridViewComboBoxCell = sender.currentcell()   'pass the reference
                ' Column 2 is the display type. Landing on a type cell already set to ComboBox
                ' opens the values popup again.
                If YourComboBox.ColumnIndex = 2 Then  ' current column
                    If YourComboBox.Value = "ComboBox" Then   ' is first element in list ( default field value list 
                        ' add combobox
                        Dim theSourceName As String = dgElements.CurrentRow.Cells(1).Value
                        Dim theMDG As String = cbMDGs.SelectedItem
                        Dim theElementType As String = cbElementTypes.SelectedItem
                        Dim theStereotypes As String = tbStereotypes.Text


                        If theMDG <> "EA Core Elements" And theMDG <> "" Then
                            theElementType = tbMDGCoreElement.Text
                            theStereotypes = cbElementTypes.SelectedItem
                        End If
                        ' The popup is seeded with the source and the current values. Its results
                        ' overwrite cells 3 and 4 when it closes.
                        Dim popupFrm = New frmComboBoxInformation(theSourceName,
                                                                  dgElements.CurrentRow.Cells(3).Value,
                                                                  dgElements.CurrentRow.Cells(4).Value)
                        popupFrm.BringToFront()
                        popupFrm.TopMost = True
                        popupFrm.ShowDialog()
                        dgElements.CurrentRow.Cells(3).Value = popupFrm.ComboBoxListValues
                        dgElements.CurrentRow.Cells(4).Value = popupFrm.ComboBoxDefaultvalue
                        popupFrm.Dispose()

                    End If
                End If
            End If
        Catch ex As Exception
            pririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try

    End Sub

    ' Change value change for the combobox as a result changes may also make effects cross column for check row
    '   Purpose: handle checkbox processing
    Private Sub dgElements_CellValueChanged(ByVal sender As System.Object,
                                            ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
                                            Handles dgElements.CellValueChanged


        Try

            ' Changes to the combo values column only repaint the grid and never reach the sort
            ' handling below.
            If e.ColumnIndex = 3 Then
                If e.RowIndex > 0 Then  ' if typerow then redesplay data source column
                    Dim cb As DataGridViewComboBoxCell = dgElements.Rows(e.RowIndex).Cells(1)
                    If cb.Value IsNot Nothing Then
                        dgElements.Invalidate()
                    End If
                End If
                Exit Sub
            End If

            'Sort property manage.
            If TypeOf sender.currentCell Is DataGridViewCheckBoxCell Then
                Dim dg As DataGridView = CType(sender, DataGridView)
                Dim columnIndex As Integer = -1
                columnIndex = dg.CurrentCell.ColumnIndex
                Dim rowIndex As Integer = dg.CurrentCell.RowIndex

                If columnIndex >= 0 And columnIndex < dg.Columns.Count Then

                    ' get column witth the name we need - could write this better as pass name but for now just press on.
                    Dim col As DataGridViewColumn = dg.Columns(columnIndex)
                    ' Ticking a sort box clears it on every other row, so there is at most one
                    ' sort column; unticking leaves none.
                    If col.Name = "DGSortColumn" Then
                        Dim isChecked As Boolean = Convert.ToBoolean(dg.CurrentCell.Value)
                        If isChecked Then
                            For Each row As DataGridViewRow In dg.Rows
                                row.Cells(columnIndex).Value = (If(row.Index = rowIndex, 1, 0) <> 0)
                            Next
                        End If

                    End If

                    ' Makes an open editing control show the value just committed.
                    dg.RefreshEdit()
                End If
            End If

        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try


    End Sub


    '       Purpose: handle combobox selection change 
    Private Sub dgElements_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgElements.CurrentCellDirtyStateChanged
        Try
            If TypeOf sender.currentCell Is DataGridViewComboBoxCell Then
                If dgElements.IsCurrentCellDirty Then
                    ' Combo and check cells otherwise commit only when the cell is left.
                    ' Committing now raises CellValueChanged at once, so the sort rule and the
                    ' popup act on the click itself.
                    dgElements.CommitEdit(DataGridViewDataErrorContexts.Commit)
                    Dim YourComboBox As DataGridViewComboBoxCell = sender.currentCell()   'pass the reference
                    If YourComboBox.ColumnIndex = 2 Then  ' current column
                        ' Choosing ComboBox as the display type opens the values popup straight
                        ' away.
                        If YourComboBox.Value = "ComboBox" Then   ' is first element in list ( default field value list 
                            ' add combobox
                            Dim theSourceName As String = dgElements.CurrentRow.Cells(1).Value
                            Dim popupFrm = New frmComboBoxInformation(theSourceName,
                                                                      dgElements.CurrentRow.Cells(3).Value,
                                                                      dgElements.CurrentRow.Cells(4).Value)
                            popupFrm.BringToFront()
                            popupFrm.TopMost = True

                            popupFrm.ShowDialog()
                            dgElements.CurrentRow.Cells(3).Value = popupFrm.ComboBoxListValues
                            dgElements.CurrentRow.Cells(4).Value = popupFrm.ComboBoxDefaultvalue
                            popupFrm.Dispose()
                        End If
                    End If
                End If
            ElseIf TypeOf sender.currentCell Is DataGridViewCheckBoxCell Then
                If dgElements.IsCurrentCellDirty Then
                    dgElements.CommitEdit(DataGridViewDataErrorContexts.Commit)
                End If
            End If
        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try


    End Sub

    ' Right click event
    '   Purpose: manage processing for right mouse click
    Private Sub dgElements_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgElements.MouseClick

        ' Init the list of menu items
        Try
            If e.Button = System.Windows.Forms.MouseButtons.Right Then

                myDG = sender
                ' Full-row selection with MultiSelect off gives at most one selected row. With
                ' none selected, indexing throws, the Catch logs it and no menu is shown.
                myDGSelectedRow = myDG.SelectedRows(0)

                ' A new menu with new handlers is built on every right click, so handlers do not
                ' pile up on shared items.
                Dim listDataGridMenu As ContextMenu = New ContextMenu

                ' rght mouse on list view will bring up a menu to allow the user to copy, paste or copy

                ' build up the menu list
                Dim menuItemDelete As New System.Windows.Forms.MenuItem(cMnuDeleteRow)
                listDataGridMenu.MenuItems.Add(menuItemDelete)

                Dim menuItemRowUp As New System.Windows.Forms.MenuItem(cMnuRowUp)
                listDataGridMenu.MenuItems.Add(menuItemRowUp)

                Dim menuItemRowDown As New System.Windows.Forms.MenuItem(cMnuRowDown)
                listDataGridMenu.MenuItems.Add(menuItemRowDown)

                ' Add event handlers for selecting menu option. These event handlers act as menu dispatch 
                AddHandler menuItemDelete.Click, AddressOf menuDeleteRow_Click
                AddHandler menuItemRowUp.Click, AddressOf menuMoveUp_Click
                AddHandler menuItemRowDown.Click, AddressOf menuMoveDown_Click

                'Menu set up complete - show the menu
                listDataGridMenu.Show(CType(sender, Control), New Point(e.Location.X, e.Location.Y))
            End If
        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub

    '       Purpose: manage menu item delete
    Private Sub menuDeleteRow_Click(sender As Object, e As EventArgs)
        Try
            ' The handlers share one signature; checking the caption ties each action to its own
            ' item.
            If sender.Text = cMnuDeleteRow Then
                If myDG IsNot Nothing _
                AndAlso myDG.Rows IsNot Nothing _
                Then
                    ' The grid's uncommitted new row cannot be removed; the DataGridView throws
                    ' and the Catch logs it.
                    myDG.Rows.Remove(myDGSelectedRow)
                    myDG.Refresh()
                End If

            End If
        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub

    '       Purpose: manage menu item move row up
    Private Sub menuMoveUp_Click(sender As Object, e As EventArgs)
        Try
            If sender.Text = cMnuRowUp Then
                If myDG IsNot Nothing _
                AndAlso myDG.Rows IsNot Nothing _
                Then
                    ' The row above is moved down rather than the selected row being lifted. With
                    ' the selection at index 3, the row at 2 goes to 3 and the selected row ends
                    ' at 2.
                    Dim selectedRowIndex As Integer = myDGSelectedRow.Index
                    If selectedRowIndex > 0 Then
                        ' rollup by adding selected row into slot before current one then removing
                        Dim theRow As DataGridViewRow = myDG.Rows(selectedRowIndex - 1)
                        myDG.Rows.RemoveAt(selectedRowIndex - 1)
                        myDG.Rows.Insert(selectedRowIndex, theRow)
                    End If
                    myDG.Refresh()
                End If

            End If
        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub
    '       Purpose: manage menu item move row down
    Private Sub menuMoveDown_Click(sender As Object, e As EventArgs)
        Try
            If sender.Text = cMnuRowDown Then
                If myDG IsNot Nothing _
                AndAlso myDG.Rows IsNot Nothing _
                Then
                    Dim selectedRowIndex As Integer = myDGSelectedRow.Index
                    If selectedRowIndex < myDG.Rows.Count - 1 AndAlso Not myDG.Rows(selectedRowIndex + 1).IsNewRow Then ' can move down
                        ' Here the selected row itself moves: from index 1 it is removed and
                        ' reinserted at 2, and the current cell follows it.
                        myDG.Rows.RemoveAt(selectedRowIndex)
                        myDG.Rows.Insert(selectedRowIndex + 1, myDGSelectedRow)
                        myDG.CurrentCell = myDG.Rows(selectedRowIndex + 1).Cells(1)
                    End If
                    myDG.Refresh()
                End If

            End If
        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub


    '   Purpose: Manage screen update button
    Private Sub btUpdateListView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btUpdateListView.Click
        Try
            ' The preview uses the control definition's font, so a font picked by double-clicking
            ' the preview is replaced here.
            lv1.Font = _ControlDefinition.Font
            InitialiseLV(lv1, dgElements)
            initflag = False    ' Reset flag enable sizes of columns to be calculate
            calculateAndSetLVColumnWidths(lv1, columnWidths) ' Calculate any column widths and generally tidy up the screen real estate
        Catch ex As Exception
            pririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub

    '   Initialise listview display object based on values set up in data grid display object
    '       Purpose: used to create a test list view to give user an idea of how the screen will look
    Protected Sub InitialiseLV(ByVal plv As ListView, ByVal dgv As DataGridView)

        Try
            If plv Is Nothing Then
                Exit Sub
            End If
            plv.Columns.Clear()
            plv.Items.Clear()
            plv.Visible = True

            plv.View = View.Details
            plv.GridLines = True
            plv.FullRowSelect = True    ' select full row please
            ' Sets lvNumberOfColumns and leaves initflag True; callers clear it afterwards.
            setLVColumnWidths(dgv, lv1)


            ' fixed definitions after here for TS cault
            Dim lvitm As ListViewItem
            ' One sample row: "Column zero" followed by lvNumberOfColumns sub-items, so 3 columns
            ' give "TEXT 1" to "TEXT 3".
            lvitm = lv1.Items.Add("Column zero")
            For i As Integer = 1 To lvNumberOfColumns
                lvitm.SubItems.Add("TEXT " & i.ToString)
            Next

        Catch ex As Exception
            pririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Based on the number of columns in the data grid post the number to be displayed to the list view
    ''' </summary>
    ''' <param name="pDG">data grid view object which will hold the number of columns defined</param>
    ''' <param name="plv">List view to set up</param>
    ''' <remarks>Sets the global lbNumberOfColumns varisble with the number of columns found and also sets in the procedure
    ''' column widths. As things are earlyt days if the cumber of columns is zero then set it to one (Default for later screen).</remarks>
    Private Sub setLVColumnWidths(ByVal pDG As DataGridView, ByVal plv As ListView) ' For listview which will shows the data grid columns
        ' Does the data grid exist?
        ' does the data grid px.ColumnDefinitios contain data and if so how many columns do we have?
        Try
            ' Count to run through by number of columns

            Dim numberOfColumns As UInteger = 0
            ' Counts every named row. The new-row placeholder's Nothing value compares equal to ""
            ' and is not counted.
            For Each row As DataGridViewRow In pDG.Rows   ' run through rows until we hit something with "" in
                If row.Cells(0).Value <> "" Then numberOfColumns += 1
            Next

            lvNumberOfColumns = numberOfColumns
            ' At least one column, so the loop below always runs and the preview is never empty.
            If lvNumberOfColumns < 1 Then lvNumberOfColumns = 1 ' This hack sets a new display to have at least 1 column to display
            ' Set up column sizes based on the size of the listview itself
            ' Each column will be the same size where the width of the list view is divided by the total number of columns.
            ' At rimes of a rounding issue the last column has minimum width

            Dim stringCellWidthVariable As UInteger
            ' Equal share per column, rounded to a whole pixel by CUInt. A 958-pixel view with 4
            ' columns gives 239.5, stored as 240, so the shares can total a few pixels more or
            ' less than the view width.
            stringCellWidthVariable = CUInt(plv.Width / lvNumberOfColumns)

            'Single cell width (Calculated by listview width and  number of columns)
            ' Set state flag which tells the display width routine not to performfurther processing.
            ' This avoid re-entrancy and repeatition of calcukation as the system reacts to resizing

            initflag = True
            ' loop through each column and set displayed width of the column to cell width
            Dim totalWidths As Integer = 0
            ' initflag is already True, so the ColumnWidthChanged events raised by adding columns
            ' are ignored.
            For i As UInteger = 0 To lvNumberOfColumns - 1
                '  Add column with header name 
                Dim listDG As DataGridViewRow = pDG.Rows(i) ' read from pre-written lis created from data gridview


                ' Rows are read by position, so the named rows are expected to come first in the
                ' grid. The header passed to Add is replaced below.
                Dim currentColumn As ColumnHeader = lv1.Columns.Add(i)


                currentColumn.Width = stringCellWidthVariable    'Last column width is varable and expands to cover any rounding error


                ' set up the column heading and add to columnheading list of headings
                Dim theHeading As String = listDG.Cells(0).Value
                currentColumn.Text = theHeading

                If columnWidths.Count > 0 Then
                    ' the column exists

                    If columnWidths.ContainsKey(i) Then

                        ' A recorded width is used only if it is above minColWidth (10 pixels). A
                        ' smaller one keeps the equal share, which is not written back.
                        If columnWidths(i) > minColWidth Then
                            currentColumn.Width = CInt(columnWidths(CInt(i)))
                        End If

                    Else
                        ' A column without a record gets the equal share recorded, so later passes
                        ' treat it like any other recorded width.
                        columnWidths.Add(i, stringCellWidthVariable)
                    End If
                Else
                    ' No column so add extras nothing to worry about
                    If Not columnWidths.ContainsKey(i) Then
                        columnWidths.Add(i, stringCellWidthVariable)
                    End If

                End If

                totalWidths = totalWidths + columnWidths(i)
            Next

        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub

    ' Process listview screen setting exceptions such as re-entry. Critical for stability or we will repeatedly re-enter the procedure as a result of routnes which
    ' change the screen
    '   Purpose: Handle screen resize
    Private Sub lv1_Resize(sender As Object, e As System.EventArgs) Handles lv1.Resize
        Try
            ' Width -2 makes a ListView column size itself, and on the last column it stretches to
            ' fill the remaining client width. The last column therefore follows the view as the
            ' form is resized. The assignment raises ColumnWidthChanged.
            If lv1.Columns.Count > 1 Then
                Dim lastIDx As Integer = CInt(lv1.Columns.Count) - 1                 'last index
                lv1.Columns(lastIDx) _
                    .Width = -2                                                     'When resize screen so does last column width
            End If
        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub

    '   Purpose: ensure all columns are changed to the required width and fit into screen real estate
    Private Sub lv1_ColumnWidthChanged(sender As Object, e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles lv1.ColumnWidthChanged
        Dim LastButOneColIdx As Integer
        Dim screenWidth As Integer
        Dim totalWidths As Integer
        Dim adjustColumnWidth As Integer


        Try

            'If this event fired for any other reason return
            If initflag = True Then
                ' initflag is True while setLVColumnWidths adds columns. Each added column raises
                ' this event, and acting on those events would overwrite the width history with
                ' half-built values.
                Exit Sub
            End If

            'If this event firewd as a result of secondary resizing then do not process here just exit
            If processingFlag = True Then
                ' processingFlag is set while this handler or the save button changes widths.
                ' Setting a width below raises this event again, and without this exit the handler
                ' would re-enter itself.
                Exit Sub
            End If

            ' Must be set before any width is assigned below. It is cleared at leaveProcess on
            ' every path past this point, including after an exception, because the Catch falls
            ' through to the label.
            processingFlag = True       ' We are about to update the column widths and do not want a retrigger as a result of coilumn width changes

            ' Same single-column rule as in calculateAndSetLVColumnWidths: the only column takes
            ' the full view width.
            If lv1.Columns.Count = 1 Then            'If only one column then set it to the full width of listview and keep it that way
                If columnWidths.ContainsKey(0) Then _
                    columnWidths.Clear()
                columnWidths.Add(0, lv1.Width)
                GoTo leaveProcess
            End If
            If lv1.Columns.Count > 1 Then
                LastButOneColIdx = lv1.Columns.Count - 2
                screenWidth = lv1.Width ' current (new) screen width

                ' see if columns are too long.  Here we simply sum up the expected width of those columns
                totalWidths = 0
                For idx As Integer = 0 To LastButOneColIdx
                    totalWidths = totalWidths + lv1.Columns(idx).Width
                Next


                ' All but the last column fill the view exactly, so there is nothing left to hand
                ' to the last column.
                If totalWidths = screenWidth Then ' nothing to do 
                    GoTo leaveProcess
                End If

                ' Columns now overrun the view, so the recorded widths are restored instead of the
                ' squeezed ones being kept.
                If totalWidths > screenWidth Then   ' changes have shortened screen width
                    For idx As Integer = 0 To LastButOneColIdx
                        If columnWidths.ContainsKey(idx) Then
                            lv1.Columns(idx).Width = CInt(columnWidths(idx))
                        End If
                    Next
                Else
                    ' The last column takes what remains: 958 pixels minus 300 and 250 gives 408.
                    adjustColumnWidth = Math.Abs(totalWidths - screenWidth)
                    lv1.Columns(lv1.Columns.Count - 1).Width = adjustColumnWidth
                End If
                ' update column widths
                totalWidths = 0
                ' Record the widths of all but the last column; the last one is derived from the
                ' view width when the definition is saved.
                For idx As Integer = 0 To LastButOneColIdx

                    If columnWidths.ContainsKey(idx) Then
                        columnWidths(idx) = CUInt(lv1.Columns(idx).Width)
                    Else
                        columnWidths.Add(idx, CUInt(lv1.Columns(idx).Width))
                    End If
                    totalWidths = totalWidths + lv1.Columns(idx).Width
                Next
            End If

        Catch ex As Exception
            pririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
' Reached both by GoTo and by normal fall-through, so the flag is cleared however the width work
' ended.
leaveProcess:
        processingFlag = False       ' Column width processing complete so allow further column width change events to be processed
    End Sub

    ''' <summary>
    ''' Based on the number of columns in the data grid we have to set up the swith screen to be one column wider than the data grid and the last column. This
    ''' ensures that any text is not cut off in the last column.  Column widths are set based on the properties in the column property (colWidths).
    ''' As the screen may be re-sized the width will automatically adjust but otherwise the list view is set up and column wiodths set based on values in column prop
    ''' The initflag may be set to indicate that the column widths are not set up - in this case just set them. A final check is made when setting up the columns
    ''' to see if column data exists - as the default column width is set to zero when non existent.
    ''' </summary>
    ''' <param name="pLV">Listview to set up</param>
    ''' <param name="pColumnWidths">Dictionary with a record of the columns and absolute widths in pixels set. Required to be setup so that we can check for changes.</param>
    ''' <remarks>Assumed: Listview is visible and from a visible form. It is assumed it has been created.  As no screen events are Triggered  
    ''' (screen resize or column width changed event) we do not need a processig flag. Fail gently if no columns defined in definition. Setting up the screen may invoke 
    ''' other events such a Lv_WidthCHanged event which would cause a secondary and undesireable reset. processing flag is a syncrinization flag used to indivate that a change
    ''' is set up and anre-entrant processing change should be suspended.  
    ''' We note that when re-sizing the screen the seconday change width event is also invoked echoing other events. If the Listviwe is toop small then a horizonaml scroll bar is added
    ''' and the last column to set up is resized to take up thre remaining view. LV_width_changed is also invoked echoing forced column resize.</remarks>
    Private Sub calculateAndSetLVColumnWidths(
        ByVal pLV As ListView, ByVal pColumnWidths As Dictionary(Of Integer, UInteger))

        Dim BaseColumnsIdx As Integer
        Dim screenWidth As Integer
        Dim listwidthAllColumns As Integer
        Dim adjustColumnWidth As Integer

        Dim adjustPercentage As Single

        Try
            ' With a single column the whole view width is its width, and the width history is
            ' reset to just that one entry.
            If pLV.Columns.Count = 1 Then            'If only one column then set it to the full width of listview and keep it that way
                If pColumnWidths.ContainsKey(0) Then _
                    pColumnWidths.Clear()
                pColumnWidths.Add(0, pLV.Width)
                Exit Sub
            End If
            If pLV.Columns.Count > 1 Then
                BaseColumnsIdx = pLV.Columns.Count - 2
                screenWidth = pLV.Width ' current (new) screen width

                ' see if columns are too long.  Here we simply sum up the expected width of those columns

                listwidthAllColumns = 0
                ' Sum of every column except the last. The last column absorbs any difference, so
                ' it is left out of the comparison.
                For idx As Integer = 0 To BaseColumnsIdx
                    listwidthAllColumns = listwidthAllColumns + pLV.Columns(idx).Width
                Next

                ' Are we a perfect fit for screen width if so just set the last column width to half the width of the last but one
                ' This makes it easier to see the last column in case of work around
                '   Exit if we are done.
                If listwidthAllColumns = screenWidth Then
                    ' When all but the last column fill the view exactly, the last-but-one column
                    ' is halved and the other half goes to the last column, so the last column
                    ' stays visible: 300 pixels become 150 and 150.
                    Dim lastButOneWidth As Integer = pLV.Columns(BaseColumnsIdx).Width ' read the last but one width because the events will be triggered by
                    pLV.Columns(BaseColumnsIdx).Width = lastButOneWidth / 2 ' assure that view of last column looks "good"
                    pLV.Columns(BaseColumnsIdx + 1).Width = lastButOneWidth / 2  'in case called when on screen
                    Exit Sub
                End If

                ' if the width difference is more than minColWidth (somewhere round 10 pixels) then we will steal a bit of space from the last column and add to second last column
                ' if too much have to adjust those columns

                If listwidthAllColumns > screenWidth Then ' too many columns - We have a column width total wodision larger than the screen width

                    '   Return all columns to their amended or current (BEFORE screen resize) width size
                    For idx As Integer = 0 To BaseColumnsIdx
                        ' Put back the widths recorded before this resize, so the scaling below
                        ' starts from the last known layout and not from widths the resize has
                        ' already squeezed.
                        If pColumnWidths.ContainsKey(idx) Then
                            pLV.Columns(idx).Width = CInt(pColumnWidths(idx))
                        End If
                    Next

                    ' All columns are set back to their earlier adjusted size, we now calculate teh screen "overflow")

                    ' Now adjust the column screen - first calculate the percentage by which we are out of bounds
                    Dim StillOutOfBounds As Integer = listwidthAllColumns + pColumnWidths(BaseColumnsIdx)
                    ' add width of last col for adjustment total. We need

                    pColumnWidths(BaseColumnsIdx + 1) = pColumnWidths(BaseColumnsIdx)

                    ' Scale factor that shrinks every column, the last included, into the view.
                    ' With a 958-pixel view, a 1100-pixel sum and 200 pixels recorded for the
                    ' last-but-one column, the total is 1300 and the factor is about 0.737. A
                    ' recorded 200 then becomes 147.
                    adjustPercentage = CSng(screenWidth / StillOutOfBounds)
                    'now adjust the columns
                    For idx As Integer = 0 To BaseColumnsIdx + 1
                        ' Recorded widths are overwritten with the scaled values, so the next
                        ' overflow scales from these rather than from the user's earlier widths.
                        pColumnWidths(idx) = Convert.ToInt32(pColumnWidths(idx) * adjustPercentage)
                        pLV.Columns(idx).Width = CInt(pColumnWidths(idx))
                    Next
                Else
                    ' we are now dealing with the usually occurent displaywidth should be larger than the columnwidth - adjust ast column if necessary
                    ' We are now certain that width of all columns is less than the screenwidth and the column widths have changed 
                    adjustColumnWidth = Math.Abs(listwidthAllColumns - screenWidth)
                    ' adjust the last column width satisfy it is smaller than all rows and exit
                    If adjustColumnWidth < minColWidth Then
                        ' Something changes only when the leftover space is under minColWidth (10
                        ' pixels). The last column then ends up with exactly that leftover: 958
                        ' minus 950 gives 8. A larger leftover leaves the last column as it is.
                        Dim lastButOneWidth As Integer = pLV.Columns(BaseColumnsIdx + 1).Width ' read the last but one width because the events will be triggered by
                        pLV.Columns(BaseColumnsIdx + 1).Width = lastButOneWidth - minColWidth
                        pLV.Columns(pLV.Columns.Count - 1).Width = adjustColumnWidth
                    End If
                End If
                'Finally we need to remember the column widths that have been set up
                'We repeat findig the "newsize" column widths and session listing these if we have a
                ' resize event and the columns do not fit then they are reset back to old widths before a recalc
                ' In the case where the columns are smaller than the sreen we setup the last column to take up the extra slack.         
                For idx As Integer = 0 To BaseColumnsIdx
                    If pColumnWidths.ContainsKey(idx) Then
                        pColumnWidths(idx) = CUInt(pLV.Columns(idx).Width)
                    Else
                        pColumnWidths.Add(idx, CUInt(pLV.Columns(idx).Width))
                    End If
                Next
            End If

        Catch ex As Exception
            pririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try

    End Sub
    Private Sub lv1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lv1.MouseDoubleClick
        Try
            ' The chosen font changes only the preview; it is not written to the control
            ' definition here.
            Dim lv_fd As New FontDialog()
            If lv_fd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then lv1.Font = lv_fd.Font
        Catch ex As Exception
            pririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub

    '   Purpose: Handle help browse help on screen
    Private Sub llhelp_datagrid_LinkClicked(ByVal sender As System.Object,
                                            ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
                                            Handles llhelp_datagrid.LinkClicked
        Try
            eaFormslibrary.support.HelpHelper.helpFor(Me, "eaFormsHelp.chm", 1753) ' This is the unique help id from the CHM file for Data grid definition extensions
        Catch ex As Exception
            PririLia.velvivanLogger.reportException("Add Text Box help link exception ", ex.ToString)
        End Try
    End Sub


#Region "Pair selection processing"

    ' This section manages a pair of list boxes to enable us to pick up a MDG Element type and its related stereotype.  We can add multiple pairs hiohCSV to create an array
    ' These CSV set groups can than be ussed to create a column for the data grid to represent a tagged value which may be used in several element types.
    ' MDG Element is the Core type
    ' MDG Element Type is based on the core element (Class, Package etc)
    '   updateDefinitionFromETandST
    '       Purpose: Used to set up MDG data from the repository based on selections made in the form
    Private Sub updateDefinitionFromETandST(ByVal pMultiPairSupport As Boolean)

        Try
            ' Every call here passes False, so lbPairs holds only the current pair.
            If Not pMultiPairSupport Then
                lbPairs.Items.Clear()
            End If
            Dim thePair As String = ""

            Dim theMDG As String = If(cbMDGs.SelectedItem IsNot Nothing, cbMDGs.SelectedItem.ToString, "EA Core Elements")
            Select Case theMDG
                Case "EA Core Elements", ""
                    ' The pair format is MDG:ElementType:Stereotypes, for example "EA Core
                    ' Elements:Class:<All>". An MDG pair holds the core type and then the MDG type
                    ' instead.
                    thePair = cbMDGs.SelectedItem & ":" & cbElementTypes.Text & ":" & tbStereotypes.Text
                Case Else     ' Usually an MDG which has new element definitions but these are derived from core elements hence we need to
                    ' show what is core and what is the MDG definition

                    thePair = cbMDGs.SelectedItem & ":" & tbMDGCoreElement.Text & ":" & cbElementTypes.Text

            End Select
            lbPairs.Items.Add(thePair)

            ' The data source column follows cbElementTypes even when that combo lists MDG types.
            updateDataSourceSelections(colValues_DataSourceColumn, cbElementTypes.SelectedItem, theMDG)

            For Each theCSVPair As String In lbPairs.Items              'Add pairclause
                Dim newTriplet As DGTarget = New DGTarget
                ' Splitting on ':' means a colon inside any part shifts the fields after it.
                Dim pairArray = theCSVPair.Split(":"c)
                newTriplet.MDG = pairArray(0)
                newTriplet.ElementType = pairArray(1)
                newTriplet.Stereotype = pairArray(2)
                ' Each pair replaces the previous triplet, so the definition keeps only the last
                ' pair, with MainStereotype left unset.
                myDGDefinition.triplets = newTriplet
            Next
        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub

    '   Purpose: handle processing when mdg is selected by user
    Private Sub cbMDG_SelectedIndexChanged(ByVal sender As System.Object,
                                           ByVal e As System.EventArgs) _
        Handles cbMDGs.SelectedIndexChanged
        Dim selection As String = ""
        Try

            ' The layout is reset to element/stereotype mode first; each case then changes only
            ' what differs.
            lstbStereotypes.Items.Clear()
            tbStereotypes.Text = ""
            lbElementTypes.Text = "Element Type(s)" ' set screen back to default
            lstbStereotypes.SelectionMode = SelectionMode.MultiSimple
            lbElementTypes.Visible = True
            cbElementTypes.Visible = True
            lbMDGElement.Visible = True
            cbMainStereotype.Visible = True
            lbStereotypes.Text = "Stereotypes"
            lbAvailableStereotypes.Text = "Available stereotypes"
            ' The event can fire with nothing selected, which is handled as EA Core Elements.
            selection = If(cbMDGs.SelectedItem IsNot Nothing, cbMDGs.SelectedItem.ToString,
                           "EA Core Elements") 'if event raised and nothing selected
            Select Case selection
                Case "EA Core Elements", ""
                    disableMDGItems()
                    currentMDG = "EA Core Elements"
                    Dim myelementType As String = cbElementTypes.SelectedItem
                    updateStereotypesInListBox(myelementType, lstbStereotypes, cbMainStereotype)
                    cbStereotypes.Text = "<All>"
                    setElementList(cbElementTypes, currentMDG)

                Case "EA Search"
                    lbElementTypes.Text = "Search"
                    lstbStereotypes.SelectionMode = SelectionMode.One
                    lbElementTypes.Visible = False
                    cbElementTypes.Visible = False
                    lbMDGElement.Visible = False
                    cbMainStereotype.Visible = False
                    lbStereotypes.Text = "Search"
                    lbAvailableStereotypes.Text = "Available searches"
                    updateSearchesInListBox(lstbStereotypes)
                    lbSearchTerm.Visible = True
                    tbSearchTerm.Visible = True
                    ' Leaves without calling updateDefinitionFromETandST, so the data source
                    ' column keeps the list from the previous target.
                    Exit Sub

                Case "Attribute"
                    disableMDGItems()
                    currentMDG = "EA Core Elements"     ' Attributes are using in MDG element type
                    Dim myelementType As String = cbElementTypes.SelectedItem
                    updateStereotypesInListBox(myelementType, lstbStereotypes, cbMainStereotype)
                    cbStereotypes.Text = "<All>"

                    ' Attribute targets list only Class and Enumeration. Selecting the form's own
                    ' type raises cbFormType_SelectedIndexChanged.
                    cbElementTypes.Items.Clear()                    'update element type for controls with attribute
                    cbElementTypes.Items.Add("Class")
                    cbElementTypes.Items.Add("Enumeration")
                    cbElementTypes.SelectedItem = EFCP.eaf_FD.FormEAItemType

                Case Else
                    currentMDG = cbMDGs.SelectedItem.ToString
                    ' If the MDG cannot be loaded, currentMDG is cleared and the element list is
                    ' built for an empty MDG.
                    If VelriNex.MDG.MDGInformation.update(currentMDG) Then
                        currentMDG = cbMDGs.SelectedItem.ToString
                        enableMDGItems()
                        tbMDGCoreElement.Text = "" ' clear out elements.  These are loaded from select type.  
                        cbElementTypes.Text = ""
                        ' The core type is looked up with an empty element type, before any MDG
                        ' type has been chosen.
                        setListBoxWithMDGStereotypes(EFCP.eaf_Repository, VelriNex.MDG.MDGInformation.CoreElementType(currentMDG, ""), currentMDG, lstbStereotypes)
                    Else
                        currentMDG = "" ' set in error so we do not have any
                    End If
                    setElementList(cbElementTypes, currentMDG)
            End Select
            updateDefinitionFromETandST(False)
        Catch ex As Exception
            PririLia.velvivanLogger.reportApplicationError("Create new form -  MDG selected index changed exception", ex.ToString)
        End Try
    End Sub

    Public Function EASearchList() As ArrayList
        'This function will load search form which will be available every time for selection
        Dim searchList As New ArrayList
        Try
            ' Saved searches are read from EA_Search.xml under the user's roaming application data
            ' folder.
            Dim appDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            Dim pathStringEASearch As String = appDataPath + "\Sparx Systems\EA\Search Data"
            Dim fileAddress As String = Path.Combine(pathStringEASearch, "EA_Search.xml")
            Using reader = New XmlTextReader(fileAddress)
            ' With no resolver, DTDs and external entities named in the file are not fetched.
            reader.XmlResolver = Nothing

            While reader.Read()
                ' Matches both start and end tags named Search. End tags carry no attributes, so
                ' the empty-name check drops them.
                Select Case reader.Name
                    Case "Search"
                        Dim sName As String = reader.GetAttribute("Name")
                        If sName <> "" Then
                            searchList.Add(sName)
                        End If
                End Select
            End While
            End Using
        Catch ex As Exception

        End Try

        ' A missing or malformed file is swallowed by the Catch. Searches read before the failure
        ' are still returned, possibly none.
        Return searchList
    End Function

    '   Purpose: Set up list for stereotypes which may be in the MDG
    Private Sub setListBoxWithMDGStereotypes(ByVal pRepository As EA.Repository,
                                             ByVal pElementType As String,
                                             ByVal pMDG As String, ByVal pListBox As ListBox)

        Try
            pListBox.Items.Clear()
            ' Fills the list box with the element types CreateElementTypesList returns for pMDG.
            For Each theElementType As String In reference.ReferenceTypeLists.CreateElementTypesList(pRepository, pMDG)
                pListBox.Items.Add(theElementType)

            Next
            ' Keeps the order the list arrived in.
            pListBox.Sorted = False
        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub

    '   Purpose: Manage element type selection and provide an avail stereotype list to the user
    Private Sub cbFormType_SelectedIndexChanged(ByVal sender As System.Object,
                                                ByVal e As System.EventArgs) _
        Handles cbElementTypes.SelectedIndexChanged
        Try
            Dim theElementType As String = "Class"
            ' With nothing selected, SelectedItem compares equal to "" and the handler does
            ' nothing.
            If cbElementTypes.SelectedItem <> "" Then
                theElementType = cbElementTypes.SelectedItem
                If cbMDGs.SelectedItem = "EA Core Elements" Or cbMDGs.SelectedItem = "" Then
                    updateStereotypesInListBox(theElementType, lstbStereotypes, cbMainStereotype)
                Else
                    ' For an MDG, the text box shows the core type behind the chosen MDG type.
                    tbMDGCoreElement.Text = VelriNex.MDG.MDGInformation.CoreElementType(cbMDGs.SelectedItem, theElementType)
                    setListBoxWithMDGStereotypes(EFCP.eaf_Repository, VelriNex.MDG.MDGInformation.CoreElementType(cbMDGs.SelectedItem, theElementType), currentMDG, lstbStereotypes)
                End If
                updateDefinitionFromETandST(False)
            End If
        Catch ex As Exception
            PririLia.velvivanLogger.reportApplicationError("Create new form - Creating stereotype list exception", ex.ToString)
        End Try
    End Sub

    ' Make MDG items readonly
    '   Purpose: disable MDG element items
    Private Sub disableMDGItems()
        Try
            ' tbMDGCoreElement and cbMainStereotype sit at the same spot on the form, so only one
            ' should show. Here the main stereotype combo takes that place and lbMDGElement is
            ' relabelled to suit it.
            lbMDGElement.Visible = False
            tbMDGCoreElement.Visible = False
            lbElementTypes.Text = "Element Type"
            lbStereotypes.Visible = True
            cbMainStereotype.Visible = True
            lbMDGElement.Text = "Main stereotype"

            lbMDGElement.Visible = True
        Catch ex As Exception
            PririLia.velvivanLogger.reportApplicationError("disableMDGItems exception", ex.ToString)
        End Try

    End Sub
    'reEnable MDG items
    '   Purpose: enable MDG element items
    Private Sub enableMDGItems()
        Try


            lbMDGElement.Visible = True
            ' Reverse of disableMDGItems: the read-only core type box replaces the main stereotype
            ' combo.
            tbMDGCoreElement.Visible = True
            lbElementTypes.Text = "MDG Type (Stereotype)"
            lbMDGElement.Text = "EA Core Type"
            tbMDGCoreElement.ReadOnly = True
            lbStereotypes.Visible = True
            cbMainStereotype.Visible = False
        Catch ex As Exception
            PririLia.velvivanLogger.reportApplicationError("enableMDGItems exception", ex.ToString)
        End Try
    End Sub

    ' Set up stereotype list to reflect selected element type
    '   Purpose: update stereotypes in select list that are relevant to element type
    Private Sub updateStereotypesInListBox(ByVal pElementType As String,
                                           ByVal pLBStereotypes As ListBox,
                                           ByVal pCBStereotypes As ComboBox)

        Try
            ' An empty element type leaves both lists as they were.
            If pElementType <> "" Then
                pLBStereotypes.Items.Clear()
                pCBStereotypes.Items.Clear()

                For Each theStereotypeItem As String In VelriNex.velvivanObject.velvivanElement.getListOfElementStereotypes(
                    EFCP.eaf_Repository, pElementType)
                    If theStereotypeItem = "" Then
                        Continue For ' no action if the stereotype has no name, missing stereotypes manged in empty definition processing.
                    End If
                    pLBStereotypes.Items.Add(theStereotypeItem)
                    pCBStereotypes.Items.Add(theStereotypeItem)
                Next
                ' Setting Sorted after filling sorts the items already added.
                pLBStereotypes.Sorted = True
                pCBStereotypes.Sorted = True
            End If
        Catch ex As Exception
            PririLia.velvivanLogger.reportApplicationError("Create new form - updateStereotypes exception", ex.ToString)
        End Try

    End Sub

    ' Set up saved search to set to Stereotyps
    '   Purpose: update search listbox used to hold saved searches
    Private Sub updateSearchesInListBox(ByVal pLBStereotypes As ListBox)
        Try
            pLBStereotypes.Items.Clear()

            For Each theSearchItem As String In EASearchList()
                If theSearchItem = "" Then
                    Continue For
                End If
                pLBStereotypes.Items.Add(theSearchItem)
            Next
            pLBStereotypes.Sorted = True
        Catch ex As Exception
            PririLia.velvivanLogger.reportApplicationError("Create new form - updateStereotypes exception", ex.ToString)
        End Try

    End Sub


    '   Purpose: Manage processing when a stereotype is selected from the list
    Private Sub lstbStereotypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles lstbStereotypes.SelectedIndexChanged
        'when user selects line go to update definition
        Try
            Dim theStereotypes As New ArrayList            ' save this stgring info to be written to the out put stream file xml
            If cbElementTypes.SelectedItem = "EA Search" Then 'procedure for search in lsitbox with one value
                theStereotypes.Add("<All>")
                For Each theStereotype As String In lstbStereotypes.SelectedItems 'there should be only one value for search
                    tbStereotypes.Text = theStereotype
                    Exit For
                Next
                Exit Sub
            End If
            ' Default condition for MDG Attribute target
            For Each theStereotype As String In lstbStereotypes.SelectedItems
                theStereotypes.Add(theStereotype)
            Next

            ' No selection means all stereotypes. Several selections become one CSV string through
            ' convertArrayListIntoCSV.
            If theStereotypes.Count = 0 Then
                theStereotypes.Add("<All>")
            End If
            ' "<All>" takes precedence over any other selection.
            If theStereotypes.Contains("<All>") Then
                tbStereotypes.Text = "<All>"
                cbMainStereotype.SelectedItem = "<All>"
            Else
                tbStereotypes.Text = VelriNex.util.CSVArrayListConversion.convertArrayListIntoCSV(theStereotypes)
            End If

        Catch ex As Exception
            PririLia.velvivanLogger.reportApplicationError("lstbStereotypes_SelectedIndexChanged exception", ex.ToString)
        End Try
    End Sub


    '   Purpose: manage main stereotype selected in combobox
    Private Sub cbMainStereotype_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbMainStereotype.SelectedIndexChanged
        Try
            If cbMainStereotype.SelectedItem <> "" Then 'when stereotype enter the MainStereotype there should be a value
                ' Only adds the main stereotype to the selection; other ticked stereotypes stay
                ' ticked.
                If lstbStereotypes.Items.Contains(cbMainStereotype.SelectedItem) Then
                    For list_item As Integer = 0 To lstbStereotypes.Items.Count - 1 'if mainstereotype exists in the list then lets select it
                        If lstbStereotypes.Items(list_item) = cbMainStereotype.SelectedItem Then
                            lstbStereotypes.SetSelected(list_item, True)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            PririLia.velvivanLogger.reportApplicationError(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Makes the list box selection match pArray exactly: listed items are ticked and all others
    ''' unticked, compared by item value.
    ''' </summary>
    Private Sub SetSelectedInListBox(pListBox As ListBox, pArray As ArrayList)
        Try
            For list_item As Integer = 0 To pListBox.Items.Count - 1 'if Stereotype exists in the list then lets select it
                If pArray.Contains(pListBox.Items(list_item)) Then
                    pListBox.SetSelected(list_item, True)
                Else
                    pListBox.SetSelected(list_item, False)
                End If
            Next

        Catch ex As Exception
            PririLia.velvivanLogger.reportApplicationError(ex.ToString, "")
        End Try
    End Sub

    Private Sub btCreateNewTaggedValue_Click(sender As Object, e As EventArgs) Handles btCreateNewTaggedValue.Click
        Try

        Catch ex As Exception
            PririLia.velvivanLogger.reportApplicationError(ex.ToString, "")
        End Try
    End Sub

#End Region

End Class
End Namespace
