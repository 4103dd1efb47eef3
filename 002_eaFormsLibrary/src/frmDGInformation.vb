' Edits the data-grid part of a control definition: the user picks where rows come from (core
' element type with stereotypes, an MDG type, a saved search, or attributes), lists the grid's
' columns as rows of dgElements, and previews the layout as columns of the list view lv1. Load
' copies an existing DGDefinition into the selector boxes and grid rows and seeds columnWidths.
' After that, selector handlers refill their lists and call updateDefinitionFromETandST to rebuild
' the pair list, the data source choices and the working triplets. The preview is rebuilt by
' InitialiseLV (through setLVColumnWidths) and then calculateAndSetLVColumnWidths, which share the
' columnWidths dictionary with lv1_ColumnWidthChanged, while initflag and processingFlag keep that
' handler out while widths are being set by code or during save. Save builds a new DGDefinition
' from the selectors, the named grid rows and columnWidths, hands it to the control definition and
' closes with OK.
Imports FDCD
Imports VelriNex
Imports EA

Friend Class frmDGInformation

    ''' <summary>
    ''' Repository queried for MDGs, element types, stereotypes and tagged values; it is also passed
    ''' on to the combo box editor.
    ''' </summary>
    Dim _Repository As EA.Repository
    Dim _FD As FormDefinition
    Dim _ControlDefinition As ControlDefinition
    ''' <summary>
    ''' MDG name given to setElementList: "EA Core Elements" for core elements and attributes, the
    ''' selected MDG name when its data loads, and "" when it does not or before any selection has
    ''' run.
    ''' </summary>
    Dim currentMDG As String = ""
    ''' <summary>
    ''' Working definition whose triplets are rebuilt by updateDefinitionFromETandST; the save
    ''' handler replaces it with a new instance and hands that to the control definition.
    ''' </summary>
    Friend myDGDefinition As New FDCD.DGDefinition

    ''' <summary>
    ''' Column positions in dgElements, used in this order both when rows are added on load and when
    ''' they are read on save; the sort flag column after these is reached by its name
    ''' "DGSortColumn" rather than by an index.
    ''' </summary>
    Const colidxIndexName = 0
    Const colidxIDataSource = 1
    Const colidxType = 2
    Const colidxComboBoxValues = 3
    Const colidxComboBoxDefault = 4
    Const colidxReadOnly = 5

    Const minColWidthPercent = 1
    ''' <summary>
    ''' Width in pixels that stands for "no stored width": saved columns of width 1 or less load
    ''' with it, setLVColumnWidths keeps only stored widths above it, and
    ''' calculateAndSetLVColumnWidths uses it as the smallest gap it closes.
    ''' </summary>
    Const minColWidth = 10


    ''' <summary>
    ''' Combo box columns of dgElements, captured in initialiseTableDefinitions; the data source
    ''' column has its items replaced by updateDataSourceSelections on every selector change.
    ''' </summary>
    Dim colValues_DataSourceColumn As DataGridViewComboBoxColumn
    Dim colValues_types As DataGridViewComboBoxColumn

    ''' <summary>
    ''' Grid and row remembered on right-click so the context menu handlers, which only get the menu
    ''' item as sender, know which row to act on.
    ''' </summary>
    Dim myDG As DataGridView = Nothing
    Dim myDGSelectedRow As DataGridViewRow = Nothing
    ''' <summary>
    ''' The current cell when SelectionChanged last ran.
    ''' </summary>
    Dim lastSelectionCell As DataGridViewCell = Nothing

    ''' <summary>
    ''' Menu captions; each menu handler acts only when the clicked item's text equals its own
    ''' caption.
    ''' </summary>
    Private Const cMnuDeleteRow As String = "Delete row"
    Private Const cMnuRowUp As String = "Move row up"
    Private Const cMnuRowDown As String = "Move row down"

    ''' <summary>
    ''' Preview column widths in pixels, keyed by zero-based column position, which matches the
    ''' order of named rows in dgElements. Load seeds it from the saved columns, setLVColumnWidths
    ''' adds the even-share width for positions not yet present, the width handlers copy the actual
    ''' lv1 widths back, and save reads it for each column.
    ''' </summary>
    Dim columnWidths As New Dictionary(Of Integer, UInt32)

    ''' <summary>
    ''' Number of named grid rows, at least 1, set by setLVColumnWidths; it decides both how many
    ''' preview headers are made and how many sample cells InitialiseLV adds.
    ''' </summary>
    Dim lvNumberOfColumns As UInt32 = 0
    ''' <summary>
    ''' True from the moment setLVColumnWidths starts creating headers until the caller clears it
    ''' after InitialiseLV, so header widths set during creation are not treated as user resizing.
    ''' </summary>
    Dim initflag As Boolean = False
    ''' <summary>
    ''' Set during save and while lv1_ColumnWidthChanged adjusts widths; width-change events raised
    ''' while it is set return at once, which stops the handler re-entering itself.
    ''' </summary>
    Dim processingFlag As Boolean = False

    ''' <summary>
    ''' Only references are stored; save writes the new name and DGDefinition into the passed
    ''' control definition object, and the caller reads them from there after a DialogResult of OK.
    ''' </summary>
    Friend Sub New(ByVal pRepository As EA.Repository, ByRef pFormDefinition As FormDefinition, ByRef pControlDefinition As ControlDefinition, _
                   Optional ByVal pTitle As String = "Add Data Grid")


        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _Repository = pRepository
        _FD = pFormDefinition
        _ControlDefinition = pControlDefinition
        Me.Text = pTitle

    End Sub

    ''' <summary>
    ''' Sets up the selector lists and grid, copies any existing definition into them, then builds
    ''' the preview; any exception is reported and leaves the dialog partly filled.
    ''' </summary>
    Private Sub frmDGInformation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setMDGList(cbMDGs)
        Me.setElementList(cbElementTypes, Me.currentMDG)

        ' Must run before rows are added below, because it captures the combo box columns and adds
        ' the type names "TextBox", "ComboBox" and "CheckBox" that those rows carry in their type
        ' cell.
        Me.initialiseTableDefinitions(Me.dgElements)
        Try
            If _ControlDefinition.DGDefinition IsNot Nothing Then

                If _ControlDefinition.DGDefinition.Name <> "" Then
                    Me.tbDGName.Text = _ControlDefinition.DGDefinition.Name
                End If

                ' Only the first triplet is read. Leaving here returns before the columns, font
                ' and preview are set up, so the dialog opens with empty preview and grid.
                If _ControlDefinition.DGDefinition.triplets(0) Is Nothing Then
                    PririLia.VELVIVANLogForm.reportAppError("We have an incomplete DGDefinition", "")
                    Exit Sub
                End If
                Dim triplets As DGtriplets = CType(_ControlDefinition.DGDefinition.triplets(0), DGtriplets)

                'now going to set up ALL the boxes 

                Me.cbMDGs.Text = triplets.MDG
                Me.lbElementTypes.Text = "Element Type(s)"
                Me.lbElementTypes.Visible = True
                Me.cbElementTypes.Visible = True
                Me.cbMainStereotype.Visible = True
                Me.lbMDGElement.Visible = True
                Me.lbStereotypes.Text = "Stereotypes"
                Me.lstbStereotypes.SelectionMode = SelectionMode.MultiSimple

                Me.lbAvailableStereotypes.Text = "Available stereotypes"
                Me.lbSearchTerm.Visible = False
                Me.tbSearchTerm.Visible = False
                ' The MDG stored in the triplet decides the layout; each branch reads the triplet
                ' fields the way the save handler wrote them for that kind of source.
                Select Case triplets.MDG
                    Case "EA Core Elements", ""
                        ' Selecting the element type refills both stereotype lists, so it is done
                        ' before the saved main stereotype and ticks are set.
                        Me.setElementList(cbElementTypes, Me.currentMDG)
                        cbElementTypes.SelectedItem = triplets.ElementType

                        updateStereotypesInListBox(CStr(triplets.ElementType), Me.lstbStereotypes, cbMainStereotype)
                        cbMainStereotype.SelectedItem = triplets.MainStereotype
                        tbStereotypes.Text = triplets.Stereotype
                        ' The ticks set here raise lstbStereotypes_SelectedIndexChanged, which
                        ' rebuilds tbStereotypes from the ticked entries, so the text set just
                        ' above may be replaced by the converted selection.
                        SetSelectedInListBox(Me.lstbStereotypes, VelriNex.TypeConversions.ExtractListOfStereotypesFromString((triplets.Stereotype)))

                    ' For a search, save keeps the search name in Stereotype and the search term
                    ' in MainStereotype, so the term box is filled from MainStereotype.
                    Case Is = "EA Search"
                        Me.lbElementTypes.Text = "Search"
                        Me.lstbStereotypes.SelectionMode = SelectionMode.One
                        Me.lbElementTypes.Visible = False
                        Me.cbElementTypes.Visible = False
                        Me.lbMDGElement.Visible = False
                        Me.cbMainStereotype.Visible = False
                        Me.lbStereotypes.Text = "Search"
                        Me.lbAvailableStereotypes.Text = "Available searches"
                        updateSearchesInListBox(Me.lstbStereotypes)
                        tbStereotypes.Text = triplets.Stereotype
                        Me.lbSearchTerm.Visible = True
                        Me.tbSearchTerm.Visible = True
                        Me.tbSearchTerm.Text = triplets.MainStereotype

                    ' The element type comes from the form definition, not from the triplet,
                    ' because save writes "Attribute" into every triplet field for this source.
                    Case Is = "Attribute"
                        'this is a class or enumeration
                        'need to set up stereotypes 
                        Me.currentMDG = "EA Core Elements"
                        Dim selectedType As String = CStr(cbElementTypes.SelectedItem)
                        updateStereotypesInListBox(selectedType, Me.lstbStereotypes, cbMainStereotype)

                        cbStereotypes.Text = "<All>"

                        ' When this differs from the current selection, setting SelectedItem
                        ' raises cbFormType_SelectedIndexChanged, which refreshes the stereotype
                        ' list for the form's element type.
                        cbElementTypes.Text = _FD.ElementType
                        cbElementTypes.SelectedItem = _FD.ElementType

                    ' For an MDG, save keeps the core element type in ElementType and the MDG type
                    ' chosen in cbElementTypes in MainStereotype, so they are put back into those
                    ' controls.
                    Case Else
                        setListBoxWithMDGStereotypes(Me._Repository, triplets.ElementType, triplets.MDG, lstbStereotypes)
                        Me.setElementList(cbElementTypes, Me.currentMDG)

                        Me.lbElementTypes.Text = "MDG Type(Stereotype)"
                        Me.cbElementTypes.SelectedItem = triplets.MainStereotype
                        Me.cbElementTypes.SelectedText = triplets.MainStereotype
                        Me.cbMainStereotype.Visible = False
                        Me.tbMDGCoreElement.Text = triplets.ElementType
                        Me.tbStereotypes.Text = triplets.Stereotype

                End Select


                'now to incorporate the columns
                If _ControlDefinition.DGDefinition.columns Is Nothing Then
                Else
                    ' Counts only rows actually added, so the columnWidths keys match grid row
                    ' positions even when a column of unknown type is skipped.
                    Dim countofColumns As Integer = 0
                    For Each dgc As FDCD.DGColumn In _ControlDefinition.DGDefinition.columns
                        Dim colName As String = dgc.ColumnName
                        Dim datafield As String = dgc.DataField

                        Dim columnType As String = ""
                        Dim ComboBoxContent As String = ""
                        Dim defaultcombobox As String = ""
                        Dim sortOnThiscolumn As Boolean = False

                        ' A stored width of 0 or 1 counts as unset and becomes minColWidth;
                        ' setLVColumnWidths then ignores it because it is not above minColWidth,
                        ' e.g. width 1 becomes 10 and the column gets the even share.
                        If dgc.width > 1 Then
                            columnWidths(countofColumns) = dgc.width
                        Else
                            columnWidths(countofColumns) = minColWidth
                        End If
                        ' Stored type codes are mapped back to the names used in the type column;
                        ' a column with any other code is not added to the grid and therefore is
                        ' dropped on the next save.
                        Select Case dgc.columnType
                            Case "DGTB"
                                columnType = "TextBox"
                                ComboBoxContent = Nothing
                                defaultcombobox = ""
                            Case "DGCB"
                                columnType = "ComboBox"
                                ComboBoxContent = dgc.ComboBoxDatavalues
                                defaultcombobox = dgc.ComboBoxDefaultValue
                            Case "DGXB"
                                columnType = "CheckBox"
                                ComboBoxContent = Nothing
                                defaultcombobox = ""
                            Case Else
                                GoTo skipping
                        End Select

                        ' The sort tick goes on each row whose name equals the stored sort column
                        ' name.
                        If _ControlDefinition.DGDefinition.SortColumn = colName Then sortOnThiscolumn = True

                        ' Seven values in grid column order: name, data field, type, combo values,
                        ' combo default, read-only flag and sort flag.
                        dgElements.Rows.Add(colName, datafield, columnType, ComboBoxContent, defaultcombobox, dgc.isReadOnly, sortOnThiscolumn)
                        countofColumns += 1
skipping:
                    Next
                End If

                'and the font
                If _ControlDefinition.DGDefinition.font Is Nothing = False Then
                    lv1.Font = VelriNex.FontConversions.ConvertFontInString2SDFontUK(_ControlDefinition.DGDefinition.font)
                End If

            End If

            'will need to update the definition to get its triplets up to date and such 
            updateDefinitionFromETandST(False)
            InitialiseLV(Me.lv1, Me.dgElements)
            ' Cleared only after InitialiseLV has created every header, so widths set by
            ' calculateAndSetLVColumnWidths next do raise lv1_ColumnWidthChanged.
            Me.initflag = False
            calculateAndSetLVColumnWidths(Me.lv1, Me.columnWidths)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills the source list as sorted MDG names after a leading "EA Core Elements", then "EA
    ''' Search", then "Attribute" only for forms whose element type is Class or Enumeration; core
    ''' elements ends up selected.
    ''' </summary>
    Private Sub setMDGList(ByVal pCB As ComboBox)
        Try
            Dim arrl As ArrayList = MDGInformation.getArrayListOfMDGs(_Repository)

            pCB.Items.Clear()
            arrl.Sort()
            arrl.Insert(0, "EA Core Elements")
            For Each s As String In arrl
                pCB.Items.Add(s)
            Next

            'in case we want to do some work with searches
            pCB.Items.Add("EA Search")
            ' "Attribute" is offered only here for these two types, matching the attribute branch
            ' of updateDataSourceSelections.
            If _FD.ElementType = "Class" Or _FD.ElementType = "Enumeration" Then pCB.Items.Add("Attribute")

            pCB.SelectedItem = "EA Core Elements"


        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("Create new form -  setMDGList exception", ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the element type choices with the list TypeLists builds for the given MDG name.
    ''' </summary>
    Private Sub setElementList(ByVal pCB As ComboBox, ByVal pMDG As String)
        Try

            pCB.Items.Clear()
            For Each s As String In TypeLists.CreateElementTypesList(_Repository, pMDG)
                pCB.Items.Add(s)

            Next
            ' With two or more types the first one is selected, which raises
            ' cbFormType_SelectedIndexChanged; a single listed type is left unselected.
            If pCB.Items.Count > 1 Then cbElementTypes.SelectedIndex = 0

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("Create new form - setElementList exception", ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Prepares dgElements once on load: trims existing rows, captures the two combo box columns
    ''' and gives the type column its three choices.
    ''' </summary>
    Private Sub initialiseTableDefinitions(ByVal pDGElements As DataGridView)
        Try
            'remove all but the first row heading
            If Not pDGElements.Rows Is Nothing Then
                ' The loop bound is fixed at the start at Count - 2, leaving out the new-row
                ' placeholder at the end; the guard stops the loop once removals have made the
                ' index run past the shrinking collection.
                For i As Integer = 1 To pDGElements.Rows.Count - 2
                    If i < 1 Or i > pDGElements.Rows.Count - 1 Then Exit For
                    pDGElements.Rows.RemoveAt(i)
                Next
            End If

            'now to populate with the data elements that I want 
            colValues_DataSourceColumn = CType(pDGElements.Columns.Item(colidxIDataSource), DataGridViewComboBoxColumn)
            colValues_types = CType(pDGElements.Columns.Item(colidxType), DataGridViewComboBoxColumn)

            ' These names are the values the save handler and both combo box editor triggers
            ' compare against, so they must stay the same.
            colValues_types.Items.Add("TextBox")
            colValues_types.Items.Add("ComboBox")
            colValues_types.Items.Add("CheckBox")

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh DGDefinition from the dialog and returns it to the caller through the control
    ''' definition; failures are reported and leave the dialog open.
    ''' </summary>
    Private Sub btSaveDefinition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSaveDefinition.Click
        Try
            ' Set for the whole save; the Finally block clears it on every exit, including the
            ' early return for a missing name.
            processingFlag = True
            If Me.tbDGName.Text = "" Then
                MsgBox("Please enter a Data grid name")
                Exit Sub
            End If
            ' A new instance is used, so the triplets built by updateDefinitionFromETandST are
            ' discarded and exactly one triplet is written.
            myDGDefinition = New FDCD.DGDefinition
            Me.myDGDefinition.Name = tbDGName.Text
            Me._ControlDefinition.Name = tbDGName.Text
            'collect up for the grid
            'the name
            If Me.myDGDefinition.triplets Is Nothing Then Me.myDGDefinition.triplets = New ArrayList
            Me.myDGDefinition.triplets.Clear()
            ' Each branch below replaces the "<All>" defaults with the fields of its source kind,
            ' in the shape Load reads back.
            Dim triplet As New DGtriplets
            triplet.Stereotype = "<All>"
            triplet.MainStereotype = "<All>"
            triplet.MDG = Me.cbMDGs.SelectedItem

            If cbMDGs.SelectedItem = "" Or cbMDGs.SelectedItem = "EA Core Elements" Then
                triplet.ElementType = Me.cbElementTypes.SelectedItem
                triplet.Stereotype = Me.tbStereotypes.Text
                triplet.MainStereotype = cbMainStereotype.SelectedItem
            ElseIf cbMDGs.SelectedItem = "EA Search" Then
                triplet.ElementType = "EA Search"
                triplet.Stereotype = Me.tbStereotypes.Text
                triplet.MainStereotype = Me.tbSearchTerm.Text
            ElseIf cbMDGs.SelectedItem = "Attribute" Then
                triplet.ElementType = "Attribute"
                triplet.Stereotype = "Attribute"
                triplet.MainStereotype = "Attribute"

            Else
                ' For an MDG the core element type goes into ElementType and the chosen MDG type
                ' into MainStereotype.
                triplet.ElementType = Me.tbMDGCoreElement.Text
                triplet.Stereotype = Me.tbStereotypes.Text
                triplet.MainStereotype = Me.cbElementTypes.SelectedItem
            End If
            Me.myDGDefinition.triplets.Add(triplet)
            Me.myDGDefinition.font = VelriNex.FontConversions.convertFontToUKString(lv1.Font)
            ' Sums the widths of every preview column but the last, then stores the last column as
            ' the remainder so the saved widths add up to the list view width, e.g. width 600 with
            ' columns 200 and 150 stores 250 under key 2.
            Dim totalColumnWidths As Integer = 0
            For colidx As Integer = 0 To lv1.Columns.Count - 2
                totalColumnWidths += lv1.Columns(colidx).Width
            Next
            columnWidths(CInt(lv1.Columns.Count - 1)) = CUInt(lv1.Width - totalColumnWidths)
            ' Counts only named rows, so the width looked up for each saved column is the one at
            ' its preview position.
            Dim colIndex As Integer = 0
            For Each r As DataGridViewRow In Me.dgElements.Rows
                Dim colName As String = CStr(r.Cells(colidxIndexName).Value)

                ' Unnamed rows, including the new-row placeholder, are not saved.
                If colName = "" Then
                Else
                    Dim newCol As New DGColumn
                    If Not r.Cells(colidxIDataSource) Is Nothing Then newCol.DataField = CStr(r.Cells(colidxIDataSource).Value)
                    If r.Cells(colidxIndexName) Is Nothing = False Then

                        newCol.ColumnName = CStr(r.Cells(colidxIndexName).Value)
                        ' Without a stored width for this position the column keeps the default
                        ' width of a new DGColumn.
                        If columnWidths.ContainsKey(colIndex) Then newCol.width = CUInt(columnWidths.Item(colIndex))

                    End If
                    ' If several rows are ticked the last ticked row wins;
                    ' dgElements_CellValueChanged normally keeps at most one tick.
                    Dim isSortColumn As Boolean = Convert.ToBoolean(r.Cells("DGSortColumn").Value)
                    If isSortColumn Then
                        myDGDefinition.SortColumn = CType(r.Cells("colName").Value, String)
                    End If

                    ' Maps the grid's type names to the stored codes; any other value, including
                    ' an empty type cell, is saved as a text box with no combo data.
                    Select Case r.Cells(colidxType).Value
                        Case Is = "TextBox"
                            newCol.columnType = "DGTB"
                            newCol.ComboBoxDatavalues = ""
                            newCol.ComboBoxDefaultValue = ""
                        Case Is = "ComboBox"
                            newCol.columnType = "DGCB"
                            If Not r.Cells(colidxComboBoxValues) Is Nothing Then newCol.ComboBoxDatavalues = CStr(r.Cells(colidxComboBoxValues).Value)
                            If Not r.Cells(colidxComboBoxDefault) Is Nothing Then newCol.ComboBoxDefaultValue = CStr(r.Cells(colidxComboBoxDefault).Value)
                        Case Is = "CheckBox"
                            newCol.columnType = "DGXB"
                            newCol.ComboBoxDatavalues = ""
                            newCol.ComboBoxDefaultValue = ""
                        Case Else
                            'we have a text box
                            newCol.columnType = "DGTB"
                            newCol.ComboBoxDatavalues = ""
                            newCol.ComboBoxDefaultValue = ""
                    End Select
                    newCol.isReadOnly = False

                    ' A column whose data source is "package.IsVersionControlled", a choice
                    ' offered only for packages, is always saved as read-only whatever its tick.
                    If r.Cells(colidxReadOnly).Value Or r.Cells(colidxIDataSource).Value = "package.IsVersionControlled" Then
                        newCol.isReadOnly = True

                    End If
                    If myDGDefinition.columns Is Nothing Then
                        myDGDefinition.columns = New ArrayList

                    End If

                    myDGDefinition.columns.Add(newCol)
                    colIndex += 1
                End If
            Next
            If Me.myDGDefinition.Name = "" Then Me.myDGDefinition.Name = "NEED A NAME!"

            ' The caller sees the result through the control definition reference it passed to the
            ' constructor.
            _ControlDefinition.DGDefinition = myDGDefinition

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            processingFlag = False
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        Finally
            processingFlag = False
        End Try

    End Sub

    ''' <summary>
    ''' Closes with Cancel and leaves the control definition untouched.
    ''' </summary>
    Private Sub btCancelForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancelForm.Click
        Try

            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")

        End Try

    End Sub

    ''' <summary>
    ''' Replaces the choices of the data source column: attribute sources when the source is
    ''' "Attribute" with a Class or Enumeration type, basic element sources otherwise, then each
    ''' tagged value name with a "TV." prefix. For example a Package under core elements gets the
    ''' basic sources, "package.IsVersionControlled", and entries such as "TV." followed by each of
    ''' its tagged value names.
    ''' </summary>
    Private Sub updateDataSourceSelections(ByVal pComboBoxColumn As DataGridViewComboBoxColumn, ByVal pSelectedElementType As String, ByVal pSelectedMDG As String)
        Try
            Dim DataSources As ArrayList = Nothing
            Dim taggedValueList As ArrayList = Nothing

            If (pSelectedElementType = "Class" Or pSelectedElementType = "Enumeration") And pSelectedMDG = "Attribute" Then

                DataSources = EAItemDataSources.getContentSourcesForAttributes()
                taggedValueList = TaggedValues.getListOfTaggedValuesForAttributes(Me._Repository, pSelectedElementType, "")

            Else

                DataSources = EAItemDataSources.getContentSourcesForBasicElements()
                If pSelectedElementType = "Package" Then DataSources.Add("package.IsVersionControlled")
                taggedValueList = TaggedValues.getListOfTaggedValuesForElement(Me._Repository, pSelectedElementType, pSelectedMDG)

            End If

            If pComboBoxColumn IsNot Nothing Then
                pComboBoxColumn.Items.Clear()
                For Each s As String In DataSources
                    pComboBoxColumn.Items.Add(s)
                Next
                ' Tagged values are listed only when an element type is selected.
                If pSelectedElementType <> "" Then
                    For Each s As String In taggedValueList
                        pComboBoxColumn.Items.Add("TV." & s)
                    Next
                End If
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Handling this event stops the grid from showing its own error dialog, for example when a
    ''' data source cell holds a value no longer among the column's choices; the error is only
    ''' written to the debug output.
    ''' </summary>
    Private Sub dgElements_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgElements.DataError
        Try
            System.Diagnostics.Debug.Write("DG Dataerror")
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Data error exception " & ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the combo box editor when the current cell moves onto a type cell (column 2,
    ''' colidxType) whose value is "ComboBox", so clicking an existing combo box row lets the user
    ''' edit its values.
    ''' </summary>
    Private Sub dgElements_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgElements.SelectionChanged
        Try
            ' One click can raise this several times for the same current cell; the combo box
            ' editor opens on the first only.
            If dgElements.CurrentCell Is lastSelectionCell Then Exit Sub
            lastSelectionCell = dgElements.CurrentCell
            If TypeOf sender.currentCell Is DataGridViewComboBoxCell Then
                Dim cell As DataGridViewComboBoxCell = CType(sender.currentcell, DataGridViewComboBoxCell)

                If cell.ColumnIndex = 2 Then
                    If cell.Value = "ComboBox" Then
                        'this is a combo box
                        Dim pDataset As String = CStr(dgElements.CurrentRow.Cells(colidxIDataSource).Value)
                        'need to be testing

                        Dim pMDG As String = CStr(Me.cbMDGs.SelectedItem)
                        Dim pType As String = CStr(cbElementTypes.SelectedItem)
                        Dim pstereotype As String = tbStereotypes.Text

                        If pMDG <> "EA Core Elements" And pMDG <> "" Then
                            'SHOULD GET THE CORE ELEMENT
                            pType = tbMDGCoreElement.Text
                            pstereotype = cbElementTypes.SelectedItem
                        End If
                        ' The current values are passed in so the editor starts from them, and
                        ' its values are written back on Save (OK) only.
                        Dim ComboBoxDefinition As New frmComboBoxInformation(_Repository, _FD, pDataset, _
                                                                             CType(dgElements.CurrentRow.Cells(colidxComboBoxValues).Value, String), _
                                                                              CType(dgElements.CurrentRow.Cells(colidxComboBoxDefault).Value, String))
                        ' Only OK writes the edited list and default back into the row; the dialog
                        ' is disposed on either outcome.
                        If ComboBoxDefinition.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            dgElements.CurrentRow.Cells(colidxComboBoxValues).Value = ComboBoxDefinition.ComboBoxListValues
                            dgElements.CurrentRow.Cells(colidxComboBoxDefault).Value = ComboBoxDefinition.ComboBoxDefaultvalue
                        End If
                        ComboBoxDefinition.Dispose()
                    End If
                End If
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the grid in step after a cell changes: repaints after combo values change and keeps
    ''' the sort flag on at most one row.
    ''' </summary>
    Private Sub dgElements_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgElements.CellValueChanged

        Try
            ' Column 3 is the combo values column; the grid is repainted only when the changed
            ' row, other than row 0, has a data source.
            If e.ColumnIndex = 3 Then
                If e.RowIndex > 0 Then
                    Dim c As DataGridViewComboBoxCell = CType(dgElements.Rows(e.RowIndex).Cells(1), DataGridViewComboBoxCell)
                    If c.Value Is Nothing = False Then
                        dgElements.Invalidate()
                    End If
                End If
            ElseIf TypeOf (sender.CurrentCell) Is DataGridViewCheckBoxCell Then
                Dim dg As DataGridView = CType(sender, DataGridView)
                System.Diagnostics.Debug.Write("CVG!")
                'need to get the target column type MUST BE CHECKBOX
                Dim targetColumn As Integer = -1
                targetColumn = dg.CurrentCell.ColumnIndex
                Dim targetRow As Integer = dg.CurrentCell.RowIndex
                If targetColumn >= 0 And targetColumn < dg.Columns.Count Then
                    Dim dgc As DataGridViewColumn = dg.Columns(targetColumn)
                    ' Ticking the sort flag on one row clears it on every other row; clearing a
                    ' tick changes nothing else, so no row may be the sort column.
                    If dgc.Name = "DGSortColumn" Then
                        Dim newvalue As Boolean = Convert.ToBoolean(dg.CurrentCell.Value)
                        If newvalue Then
                            For Each myDGR As DataGridViewRow In dg.Rows
                                If myDGR.Index <> targetRow Then
                                    myDGR.Cells(targetColumn).Value = False
                                Else
                                    myDGR.Cells(targetColumn).Value = True

                                End If
                            Next

                        End If

                    End If
                    ' Makes the cell being edited show the value just committed.
                    dg.RefreshEdit()
                End If
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try

    End Sub

    ''' <summary>
    ''' Commits combo box and check box edits as soon as they are made, so CellValueChanged fires at
    ''' once instead of when the user leaves the cell.
    ''' </summary>
    Private Sub dgElements_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgElements.CurrentCellDirtyStateChanged
        Try
            If TypeOf sender.currentCell Is DataGridViewComboBoxCell Then
                If dgElements.IsCurrentCellDirty Then
                    dgElements.CommitEdit(DataGridViewDataErrorContexts.Commit)
                    Dim cell As DataGridViewComboBoxCell = CType(sender.currentCell, DataGridViewComboBoxCell)
                    'this is a combo box and I want the call for the 
                    If cell.ColumnIndex = 2 Then
                        If cell.Value = "ComboBox" Then
                            'this is a combo box
                            Dim pDataset As String = CStr(dgElements.CurrentRow.Cells(colidxIDataSource).Value)
                            'need to be testing

                            Dim pMDG As String = CStr(Me.cbMDGs.SelectedItem)
                            Dim pType As String = CStr(cbElementTypes.SelectedItem)
                            Dim pstereotype As String = tbStereotypes.Text

                            If pMDG <> "EA Core Elements" And pMDG <> "" Then
                                'SHOULD GET THE CORE ELEMENT
                                pType = tbMDGCoreElement.Text
                                pstereotype = cbElementTypes.SelectedItem
                            End If
                            Dim ComboBoxDefinition As New frmComboBoxInformation(_Repository, _FD, pDataset, _
                                                                                 CType(dgElements.CurrentRow.Cells(colidxComboBoxValues).Value, String), _
                                                                                  CType(dgElements.CurrentRow.Cells(colidxComboBoxDefault).Value, String))
                            If ComboBoxDefinition.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                dgElements.CurrentRow.Cells(colidxComboBoxValues).Value = ComboBoxDefinition.ComboBoxListValues
                                dgElements.CurrentRow.Cells(colidxComboBoxDefault).Value = ComboBoxDefinition.ComboBoxDefaultvalue
                            End If
                            ComboBoxDefinition.Dispose()
                        End If
                    End If
                End If

            ElseIf TypeOf sender.currentCell Is DataGridViewCheckBoxCell Then
                If dgElements.IsCurrentCellDirty Then


                    'need to be testing.
                    dgElements.CommitEdit(DataGridViewDataErrorContexts.Commit)
                End If

            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Right-click builds a new context menu each time and remembers the grid and its first
    ''' selected row; with no selected row the index lookup throws, the exception is reported and no
    ''' menu appears.
    ''' </summary>
    Private Sub dgElements_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgElements.MouseClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                myDG = sender
                myDGSelectedRow = myDG.SelectedRows.Item(0)

                Dim cm As ContextMenu = New ContextMenu()
                Dim mnuItemDeleteRow As MenuItem = New MenuItem(cMnuDeleteRow)
                cm.MenuItems.Add(mnuItemDeleteRow)
                Dim mnuItemRowUp As MenuItem = New MenuItem(cMnuRowUp)
                cm.MenuItems.Add(mnuItemRowUp)
                Dim mnuItemRowDown As MenuItem = New MenuItem(cMnuRowDown)
                cm.MenuItems.Add(mnuItemRowDown)

                'adding the listener
                AddHandler mnuItemDeleteRow.Click, AddressOf menuDeleteRow_Click
                AddHandler mnuItemRowUp.Click, AddressOf menuMoveUp_Click
                AddHandler mnuItemRowDown.Click, AddressOf menuMoveDown_Click
                cm.Show(CType(sender, Control), New Point(e.Location.X, e.Location.Y))
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the remembered row from the grid; the change is only kept if the user later saves.
    ''' </summary>
    Private Sub menuDeleteRow_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If sender.Text = cMnuDeleteRow Then
                If myDG Is Nothing = False Then
                    If myDG.Rows Is Nothing = False Then
                        myDG.Rows.Remove(myDGSelectedRow)
                        myDG.Refresh()
                    End If
                End If

            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Moves the remembered row up by taking the row above it out and inserting it back at the
    ''' remembered row's old index, e.g. rows A,B,C with C remembered become A,C,B; the first row
    ''' stays put.
    ''' </summary>
    Private Sub menuMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If sender.Text = cMnuRowUp Then
                If myDG Is Nothing = False Then
                    If myDG.Rows Is Nothing = False Then
                        Dim currentRowIndex As Integer = myDGSelectedRow.Index
                        If currentRowIndex > 0 Then
                            Dim previousRow As DataGridViewRow = myDG.Rows(currentRowIndex - 1)
                            myDG.Rows.RemoveAt(currentRowIndex - 1)
                            myDG.Rows.Insert(currentRowIndex, previousRow)
                        End If
                        myDG.Refresh()
                    End If
                End If

            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Moves the remembered row down by one unless the row below is the new-row placeholder, then
    ''' makes its second cell current so it stays in view.
    ''' </summary>
    Private Sub menuMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If sender.Text = cMnuRowDown Then
                If myDG Is Nothing = False Then
                    If myDG.Rows Is Nothing = False Then
                        Dim currentRowIndex As Integer = myDGSelectedRow.Index
                        If currentRowIndex < myDG.Rows.Count - 1 AndAlso Not myDG.Rows(currentRowIndex + 1).IsNewRow Then
                            Dim nextRow As DataGridViewRow = myDG.Rows(currentRowIndex + 1)
                            myDG.Rows.RemoveAt(currentRowIndex)
                            myDG.Rows.Insert(currentRowIndex + 1, myDGSelectedRow)
                            myDG.CurrentCell = myDG.Rows(currentRowIndex + 1).Cells(1)
                        End If
                        myDG.Refresh()
                    End If
                End If

            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the preview from the current grid rows, first restoring the font stored in the
    ''' incoming definition when it has one.
    ''' </summary>
    Private Sub btUpdateListView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUpdateListView.Click
        Try
            If _ControlDefinition.DGDefinition Is Nothing = False Then
                If _ControlDefinition.DGDefinition.font Is Nothing = False Then
                    lv1.Font = VelriNex.FontConversions.ConvertFontInString2SDFontUK(_ControlDefinition.DGDefinition.font)
                End If
            End If
            InitialiseLV(Me.lv1, Me.dgElements)
            Me.initflag = False
            calculateAndSetLVColumnWidths(Me.lv1, Me.columnWidths)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

#Region "listview processing"
    'function for initialising 
    Protected Sub InitialiseLV(ByVal plv As ListView, ByVal dgv As DataGridView)
        Try
            If plv Is Nothing Then
                Return
            End If

            ' Remove anything in the table not called Default
            plv.Columns.Clear()
            plv.Items.Clear()

            plv.Visible = True 'setup even grid model space

            '
            plv.View = View.Details

            '
            ' Gridlines is a nice feature of the View.Details that isn't on by default
            plv.GridLines = True

            '
            ' In Details view, the whole row is NOT selected by default
            plv.FullRowSelect = True
            'tweak for the widths of the columns
            setLVColumnWidths(dgv, Me.lv1)
            'now create the right number of columns

            Dim lv1Item As ListViewItem = Me.lv1.Items.Add("Column zero")

            ' The sample row has "Column zero" in its first cell followed by "TEXT 1" up to "TEXT
            ' n", where n is lvNumberOfColumns.
            For i As Integer = 1 To CInt(lvNumberOfColumns)
                lv1Item.SubItems.Add("TEXT " & i.ToString())
            Next

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Creates one preview header for each named grid row, titled with that row's name and sized
    ''' either from a stored width above minColWidth or from an even share of the list view width.
    ''' </summary>
    Private Sub setLVColumnWidths(ByVal pDG As DataGridView, ByVal plv As ListView)
        Try

            Dim countOFEnteredColumns As UInt32 = 0
            For Each dgRow As DataGridViewRow In pDG.Rows
                ' A blank or unset first cell does not count, so the new-row placeholder is left
                ' out.
                If dgRow.Cells.Item(0).Value <> "" Then countOFEnteredColumns += 1
            Next
            lvNumberOfColumns = countOFEnteredColumns
            If lvNumberOfColumns < 1 Then lvNumberOfColumns = 1
            ' Even share of the width, rounded, e.g. width 500 with 3 named rows gives 167; with
            ' no named rows the count is raised to 1 and the single column gets the whole width.
            Dim idealwidth As UInt32 = CUInt(plv.Width / lvNumberOfColumns)
            'now create the right number of columns
            initflag = True
            Dim TotalWidth As Integer = 0
            Dim rowidx As UInt32
            Dim referencerow As DataGridViewRow
            ' Headers use the first lvNumberOfColumns grid rows in order, so their positions are
            ' the keys of columnWidths.
            For rowidx = 0 To lvNumberOfColumns - 1
                referencerow = pDG.Rows(CInt(rowidx))

                Dim xx As ColumnHeader = lv1.Columns.Add(rowidx.ToString)

                xx.Width = CInt(idealwidth)
                Dim txt As String = CStr(referencerow.Cells(colidxIndexName).Value)
                xx.Text = txt

                If columnWidths.Count > 0 Then
                    If columnWidths.ContainsKey(CInt(rowidx)) Then
                        If columnWidths.Item(CInt(rowidx)) > minColWidth Then
                            xx.Width = CInt(columnWidths.Item(CInt(rowidx)))
                        End If
                    Else
                        ' Positions without a stored width get the even share stored, so later
                        ' lookups by position find a value.
                        columnWidths.Add(CInt(rowidx), idealwidth)
                    End If
                Else
                    If columnWidths.ContainsKey(CInt(rowidx)) Then
                    Else
                        columnWidths.Add(CInt(rowidx), idealwidth)
                    End If

                End If
                TotalWidth += CInt(columnWidths.Item(CInt(rowidx)))
            Next

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try

    End Sub

    ''' <summary>
    ''' Setting -2 makes the last column fill whatever width the other columns leave whenever the
    ''' list view is resized.
    ''' </summary>
    Private Sub lv1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv1.Resize
        Try
            If lv1.Columns.Count > 1 Then
                Dim countofcolumns As Integer = lv1.Columns.Count - 1
                lv1.Columns.Item(countofcolumns).Width = -2
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the preview columns within the list view width when the user drags a header: columns
    ''' before the last must fit, and the last takes what remains.
    ''' </summary>
    Private Sub lv1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles lv1.ColumnWidthChanged
        Try

            ' Widths set by code while headers are created or while this handler runs raise this
            ' event again; the flags make those calls return at once.
            If initflag Or processingFlag Then Exit Sub
            processingFlag = True
            Dim lvHeight As UInt32 = CUInt(lv1.Width)
            'process for the column
            'the set of non -last columns had been sized manually, so can set the size of the last column to take all the necessary space

            'test if the sum of all columns, excluding the last if < existing largest size, then need to try to stop it.

            'if changing one column width then need to be sure that the others will no get stupid
            If lv1.Columns.Count = 1 Then
                If columnWidths.ContainsKey(0) Then columnWidths.Clear()
                columnWidths.Add(0, CType(lv1.Width, UInt32))
            ElseIf lv1.Columns.Count > 1 Then
                Dim countofcolumns As Integer = lv1.Columns.Count - 2
                Dim parentwidth As Integer = lv1.Width
                Dim totalwidth As Integer = 0
                For idx As Integer = 0 To countofcolumns
                    totalwidth += lv1.Columns.Item(idx).Width
                    System.Diagnostics.Debug.Write("Listview width used = " & totalwidth.ToString)
                Next

                ' When the columns before the last exactly fill the width there is nothing to
                ' adjust, so the flag is cleared before returning.
                If totalwidth = parentwidth Then
                    processingFlag = False
                    Exit Sub

                End If
                ' Columns too wide for the list view are put back to their stored widths, undoing
                ' the drag, e.g. width 600 with 200 and 250 stored and a drag to 400 and 250
                ' restores 200 and 250.
                If totalwidth > parentwidth Then
                    'reverse the setting on e.columnindex
                    For idx As Integer = 0 To countofcolumns
                        If columnWidths.ContainsKey(idx) Then
                            lv1.Columns.Item(idx).Width = CInt(columnWidths.Item(CInt(idx)))
                        End If
                    Next
                Else
                    'totalwidth < parentwidth
                    Dim d As Integer = Math.Abs(totalwidth - parentwidth)
                    ' Otherwise the last column gets the leftover width, e.g. width 600 with 200
                    ' and 250 before it gives it 150.
                    lv1.Columns.Item(lv1.Columns.Count - 1).Width = d

                End If
                totalwidth = 0
                'update the column width array for use in init cases
                For idx As Integer = 0 To countofcolumns
                    If columnWidths.ContainsKey(idx) Then
                        columnWidths.Item(idx) = CType(lv1.Columns(idx).Width, UInt32)
                    Else
                        columnWidths.Add(idx, CType(lv1.Columns(idx).Width, UInt32))

                    End If
                    totalwidth += lv1.Columns(idx).Width
                Next

            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
        ' Cleared outside the Try so an exception during adjustment does not leave later width
        ' changes ignored.
        processingFlag = False
    End Sub

    ''' <summary>
    ''' Fits the columns built by InitialiseLV to the list view width after loading or refreshing,
    ''' and stores the widths of all columns but the last. Width changes made here raise
    ''' lv1_ColumnWidthChanged, which is active because initflag was cleared just before.
    ''' </summary>
    Private Sub calculateAndSetLVColumnWidths(ByVal pLV As ListView, ByVal pColumnWidths As Dictionary(Of Integer, UInt32))
        Try
            Dim lvHeight As UInt32 = CUInt(pLV.Width)
            'process for the column
            'the set of non -last columns had been sized manually, so can set the size of the last column to take all the necessary space

            'test if the sum of all columns, excluding the last if < existing largest size, then need to try to stop it.

            'if changing one column width then need to be sure that the others will no get stupid
            If pLV.Columns.Count = 1 Then
                If pColumnWidths.ContainsKey(0) Then pColumnWidths.Clear()
                pColumnWidths.Add(0, CType(pLV.Width, UInt32))
            ElseIf pLV.Columns.Count > 1 Then
                Dim countofcolumns As Integer = pLV.Columns.Count - 2
                Dim parentwidth As Integer = pLV.Width
                Dim totalwidth As Integer = 0
                For idx As Integer = 0 To countofcolumns
                    totalwidth += pLV.Columns.Item(idx).Width
                Next

                ' When the columns before the last exactly fill the width, the last-but-one is
                ' split in half with the last, e.g. 600 wide with columns 300 and 300 gives 300,
                ' 150 and 150; this branch returns without storing widths.
                If totalwidth = parentwidth Then
                    'just need to deal with the last but one column and the last one
                    'split the width of the last but one column between it and the last column
                    Dim lastco As Integer = pLV.Columns.Item(countofcolumns).Width
                    pLV.Columns.Item(countofcolumns).Width = CInt(lastco / 2)
                    pLV.Columns.Item(countofcolumns + 1).Width = CInt(lastco / 2)
                    Exit Sub

                End If
                ' Too wide: the stored widths are restored, the last column is given the
                ' last-but-one's stored width, and every stored width is scaled by width /
                ' (measured total + last-but-one width). For example width 600, stored 400 and
                ' 300, measured total 700: 1000 gives factor 0.6 and widths 240, 180 and 180.
                If totalwidth > parentwidth Then
                    'reverse the setting on e.columnindex
                    For idx As Integer = 0 To countofcolumns
                        If pColumnWidths.ContainsKey(idx) Then
                            pLV.Columns.Item(idx).Width = CInt(pColumnWidths.Item(CInt(idx)))
                        End If

                    Next
                    'dropping to here means that the data width of the combined columns is too big for the assigned measured width
                    'probably due to startup interface , simplest way is to want to slightly reduce the total columsn width but have a couple of
                    'columns skip within the bound.
                    Dim newColumnWidth As Int32 = totalwidth + pColumnWidths.Item(countofcolumns)
                    pColumnWidths.Item(countofcolumns + 1) = pColumnWidths.Item(countofcolumns)
                    Dim scalingFaction As Single = CSng(parentwidth / newColumnWidth)
                    For idx As Integer = 0 To countofcolumns + 1
                        pColumnWidths.Item(idx) = Convert.ToInt32(pColumnWidths.Item(idx) * scalingFaction)
                        pLV.Columns.Item(idx).Width = CInt(pColumnWidths.Item(idx))
                    Next
                Else
                    'totalwidth < parentwidth

                    Dim difference As Integer = Math.Abs(totalwidth - parentwidth)
                    ' When the gap left for the last column is below minColWidth the last column
                    ' ends up with the gap as its width; wider gaps are left alone.
                    If difference < minColWidth Then

                        Dim newSize As Integer = pLV.Columns.Item(countofcolumns + 1).Width
                        pLV.Columns.Item(countofcolumns + 1).Width = newSize - minColWidth
                        pLV.Columns.Item(pLV.Columns.Count - 1).Width = difference
                    End If
                End If
                'update the column width array for use in init cases
                For idx As Integer = 0 To countofcolumns
                    If pColumnWidths.ContainsKey(idx) Then
                        pColumnWidths.Item(idx) = CType(pLV.Columns(idx).Width, UInt32)
                    Else
                        pColumnWidths.Add(idx, CType(pLV.Columns(idx).Width, UInt32))
                    End If
                Next

            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the preview picks its font; the save handler stores lv1's font, so the
    ''' choice persists only through a save.
    ''' </summary>
    Private Sub lv1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv1.MouseDoubleClick
        Try
            Dim objFont As New FontDialog()
            If objFont.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.lv1.Font = objFont.Font
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub


#End Region

    Private Sub llhelp_datagrid_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llhelp_datagrid.LinkClicked
        'need a general purpose help method.
        Try
            HelpHelper.helpFor(Me, "eaFormsHelp.chm", 1753)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Add Text Box help link exception ", ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the pair list, the data source choices and the working triplets from the current
    ''' selectors; every caller passes False, so the list always holds the single current pair.
    ''' </summary>
    Private Sub updateDefinitionFromETandST(ByVal pMultiPairSupport As Boolean)

        Try
            Dim selectedR As Integer = 0
            If Me.dgElements.CurrentRow Is Nothing = False Then selectedR = Me.dgElements.CurrentRow.Index
            If pMultiPairSupport = False Then Me.lbPairs.Items.Clear()
            Dim pair As String = ""
            ' A pair is "MDG:element type:stereotypes" for core elements and "MDG:core element
            ' type:MDG type" for an MDG, e.g. "EA Core Elements:Class:<All>". A missing MDG
            ' selection makes ToString throw, which is reported.
            If Me.cbMDGs.SelectedItem.ToString() = "EA Core Elements" Or Me.cbMDGs.SelectedItem.ToString() = "" Then
                pair = Me.cbMDGs.SelectedItem & ":" & Me.cbElementTypes.Text & ":" & Me.tbStereotypes.Text
            Else
                pair = Me.cbMDGs.SelectedItem & ":" & Me.tbMDGCoreElement.Text & ":" & Me.cbElementTypes.Text
            End If

            Me.lbPairs.Items.Add(pair)
            updateDataSourceSelections(Me.colValues_DataSourceColumn, CStr(Me.cbElementTypes.SelectedItem), CStr(Me.cbMDGs.SelectedItem))

            If Me.myDGDefinition.triplets Is Nothing Then
                Me.myDGDefinition.triplets = New ArrayList()
            Else
                Me.myDGDefinition.triplets.Clear()
            End If
            ' Each pair is split at ":" into the MDG, ElementType and Stereotype fields of one
            ' triplet; MainStereotype is not set here.
            For Each s1 As String In Me.lbPairs.Items
                Dim triplets As New FDCD.DGtriplets
                Dim temps() As String = s1.Split(CType(":", Char))
                triplets.MDG = temps(0)
                triplets.ElementType = temps(1)
                triplets.Stereotype = temps(2)
                Me.myDGDefinition.triplets.Add(triplets)
            Next

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

#Region "MDG - Stereotype"


    ''' <summary>
    ''' Switches the dialog between source kinds: it first resets the labels and stereotype list to
    ''' the core-element layout, then adjusts them for the chosen source and refreshes the working
    ''' definition.
    ''' </summary>
    Private Sub cbMDG_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbMDGs.SelectedIndexChanged
        Try
            Dim selectedType As String = ""

            lstbStereotypes.Items.Clear()
            tbStereotypes.Text = ""


            lbElementTypes.Text = "Element Type(s)"
            lstbStereotypes.SelectionMode = SelectionMode.MultiSimple
            lbElementTypes.Visible = True
            cbElementTypes.Visible = True
            lbMDGElement.Visible = True
            cbMainStereotype.Visible = True
            lbStereotypes.Text = "Stereotypes"
            lbAvailableStereotypes.Text = "Available stereotypes"

            Select Case cbMDGs.SelectedItem.ToString()

                Case "EA Core Elements", ""
                    selectedType = ""
                    Me.disableMDGItems()
                    currentMDG = "EA Core Elements"
                    Dim MDGElementSelectType As String = CStr(cbElementTypes.SelectedItem)
                    ' Stereotypes are filled for the type still selected; setElementList then
                    ' replaces the types and, when it selects the first one,
                    ' cbFormType_SelectedIndexChanged refreshes the stereotypes for it.
                    updateStereotypesInListBox(MDGElementSelectType, Me.lstbStereotypes, cbMainStereotype)
                    cbStereotypes.Text = "<All>"
                    setElementList(cbElementTypes, Me.currentMDG)


                Case Is = "EA Search"
                    lbElementTypes.Text = "Search"
                    lstbStereotypes.SelectionMode = SelectionMode.One
                    lbElementTypes.Visible = False
                    cbElementTypes.Visible = False
                    lbMDGElement.Visible = False
                    cbMainStereotype.Visible = False
                    lbStereotypes.Text = "Search"
                    lbAvailableStereotypes.Text = "Available searches"
                    updateSearchesInListBox(Me.lstbStereotypes)
                    lbSearchTerm.Visible = True
                    tbSearchTerm.Visible = True

                    ' Returns before updateDefinitionFromETandST, so choosing a search leaves the
                    ' pair list, data source choices and triplets as they were.
                    Exit Sub
                Case "Attribute"
                    selectedType = ""
                    disableMDGItems()
                    currentMDG = "EA Core Elements"
                    Dim MDGElementSelectType As String = CStr(cbElementTypes.SelectedItem)
                    updateStereotypesInListBox(MDGElementSelectType, Me.lstbStereotypes, cbMainStereotype)
                    cbStereotypes.Text = "<All>"

                    ' Attributes are defined only for classes and enumerations, so the type
                    ' choices are limited to those two and the form's own type is preselected.
                    Me.cbElementTypes.Items.Clear()
                    Me.cbElementTypes.Items.Add("Class")
                    Me.cbElementTypes.Items.Add("Enumeration")
                    cbElementTypes.SelectedItem = Me._FD.ElementType

                Case Else 'if not EA core element then the MDGs in the repository will be in 
                    currentMDG = cbMDGs.SelectedItem.ToString()
                    ' When the MDG's data loads, the layout switches to show the MDG's core type;
                    ' otherwise currentMDG becomes "" and the element list is built for "".
                    If MDGInformation.updateMDGData(currentMDG) Then
                        currentMDG = cbMDGs.SelectedItem.ToString()
                        enableMDGItems()
                        tbMDGCoreElement.Text = ""
                        cbElementTypes.Text = ""
                        setListBoxWithMDGStereotypes(_Repository, MDGInformation.CoreElementForMDGElementType(currentMDG, ""), currentMDG, Me.lstbStereotypes)

                    Else
                        currentMDG = ""

                    End If
                    setElementList(cbElementTypes, Me.currentMDG)
            End Select
            updateDefinitionFromETandST(False)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("Create new form -  MDG selected index changed exception", ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Name attribute of every "Search" element in the saved search file under the
    ''' user's application data folder. A missing or unreadable file is ignored and the names read
    ''' so far, possibly none, are returned.
    ''' </summary>
    Public Function EASearchList() As ArrayList
        Dim stereoltypesArray As New ArrayList
        Try
            Dim appdata As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            Dim eaSearchDataFolder As String = appdata & "\Sparx Systems\EA\Search Data"
            Dim eaSearchFile As String = (IO.Path.Combine(eaSearchDataFolder, "EA_Search.xml"))
            Using xmlReader As Xml.XmlTextReader = New Xml.XmlTextReader(eaSearchFile)
            ' With no resolver the reader does not fetch any external resources the file refers
            ' to.
            xmlReader.XmlResolver = Nothing
            While (xmlReader.Read())
                Dim nn As String = xmlReader.Name
                If nn = "Search" Then
                    Dim sss As String = xmlReader.GetAttribute("Name")
                    ' End tags and searches without a name give no value and are skipped.
                    If sss <> "" Then
                        stereoltypesArray.Add(sss)
                    End If
                End If
            End While
            End Using
        Catch ex As Exception

        End Try

        Return stereoltypesArray

    End Function


    ''' <summary>
    ''' Fills the list box with the element types TypeLists builds for the MDG, the same list
    ''' setElementList puts in cbElementTypes, keeping their order.
    ''' </summary>
    Private Sub setListBoxWithMDGStereotypes(ByVal pRepository As EA.Repository, ByVal pElementType As String, ByVal pMDG As String, ByVal pListBox As ListBox)
        Try
            pListBox.Items.Clear()
            For Each s As String In TypeLists.CreateElementTypesList(pRepository, pMDG)
                pListBox.Items.Add(s)
            Next

            pListBox.Sorted = False

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the stereotypes whenever a type is chosen: for core elements the type's
    ''' stereotypes, for an MDG its core type shown in tbMDGCoreElement and the MDG's type list; an
    ''' empty selection changes nothing.
    ''' </summary>
    Private Sub cbFormType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbElementTypes.SelectedIndexChanged
        Try
            'update the stereotypes depending on the selected type

            Dim selectedType As String = "Class"
            If cbElementTypes.SelectedItem <> "" Then
                selectedType = cbElementTypes.SelectedItem
                If cbMDGs.SelectedItem = "EA Core Elements" Or cbMDGs.SelectedItem = "" Then
                    updateStereotypesInListBox(selectedType, Me.lstbStereotypes, cbMainStereotype)

                Else

                    tbMDGCoreElement.Text = MDGInformation.CoreElementForMDGElementType(CStr(cbMDGs.SelectedItem), selectedType)
                    setListBoxWithMDGStereotypes(_Repository, MDGInformation.CoreElementForMDGElementType(CStr(cbMDGs.SelectedItem), selectedType), currentMDG, Me.lstbStereotypes)

                End If
                updateDefinitionFromETandST(False)
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("Create new form - Creating stereotype list exception", ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Core-element layout: lbMDGElement is reused as the label of the main stereotype combo, and
    ''' the core type box is hidden.
    ''' </summary>
    Private Sub disableMDGItems()
        Try
            lbMDGElement.Visible = False
            tbMDGCoreElement.Visible = False
            lbElementTypes.Text = "Element Type"
            lbStereotypes.Visible = True
            cbMainStereotype.Visible = True
            lbMDGElement.Text = "Main stereotype"
            lbMDGElement.Visible = True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("disableMDGItems exception", ex.ToString())
        End Try

    End Sub
    ''' <summary>
    ''' MDG layout: lbMDGElement labels the read-only core type box, and the main stereotype combo
    ''' is hidden because save takes the MDG type from cbElementTypes instead.
    ''' </summary>
    Private Sub enableMDGItems()
        Try
            lbMDGElement.Visible = True
            tbMDGCoreElement.Visible = True
            lbElementTypes.Text = "MDG Type (Stereotype)"
            lbMDGElement.Text = "EA Core Type"
            tbMDGCoreElement.ReadOnly = True
            lbStereotypes.Visible = True
            cbMainStereotype.Visible = False
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("enableMDGItems exception", ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Refills the stereotype list and the main stereotype combo with the same stereotypes of the
    ''' type, both sorted; an empty type leaves both lists as they were.
    ''' </summary>
    Private Sub updateStereotypesInListBox(ByVal pElementType As String, ByVal pLBStereotypes As ListBox, ByVal pCBStereotypes As ComboBox)
        Try
            If pElementType <> "" Then
                pLBStereotypes.Items.Clear()
                pCBStereotypes.Items.Clear()
                For Each s As String In ElementContent.CreateElementStereotypeList(_Repository, pElementType)
                    If s = "" Then
                        '"<All>" is a reasonable fallback, however it converts to the empty string
                    Else

                        pLBStereotypes.Items.Add(s)
                        pCBStereotypes.Items.Add(s)
                    End If
                Next
                pLBStereotypes.Sorted = True
                pCBStereotypes.Sorted = True

            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("Create new form - updateStereotypes exception", ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Fills the list with the saved search names, skipping empty ones, and sorts it.
    ''' </summary>
    Private Sub updateSearchesInListBox(ByVal pLBStereotypes As ListBox)
        Try

            pLBStereotypes.Items.Clear()
            For Each s As String In EASearchList()
                If s = "" Then
                Else
                    pLBStereotypes.Items.Add(s)
                End If
            Next
            pLBStereotypes.Sorted = True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("Create new form - updateStereotypes exception", ex.ToString())
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds tbStereotypes from the ticked entries, the text that save, the pair list and load
    ''' all use.
    ''' </summary>
    Private Sub lstbStereotypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstbStereotypes.SelectedIndexChanged
        Try
            Dim myarraylist As New ArrayList
            'need to have a multi-select facility 
            'we know the old value for the stereotypes and., if the content is <All> then the sole value can be saved.
            'still malking it so the one value for the search 
            If cbMDGs.SelectedItem = "EA Search" Then
                myarraylist.Add("<All>")
                For Each s As String In lstbStereotypes.SelectedItems
                    tbStereotypes.Text = s
                    Exit For
                Next
            Else
                For Each s As String In lstbStereotypes.SelectedItems
                    myarraylist.Add(s)
                Next
                ' No ticks, or a tick on "<All>" among others, sets both the text and the main
                ' stereotype to "<All>"; otherwise the ticked names are joined by
                ' ConvertArrayOfStereotypesIntoString.
                If myarraylist.Count = 0 Then myarraylist.Add("<All>")
                'specific case where <All> is used to convert into stereotypes
                If myarraylist.Contains("<All>") Then
                    tbStereotypes.Text = "<All>"
                    cbMainStereotype.SelectedItem = "<All>"
                Else
                    tbStereotypes.Text = VelriNex.TypeConversions.ConvertArrayOfStereotypesIntoString(myarraylist)
                End If

            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError("lstbStereotypes_SelectedIndexChanged exception", ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Ticks the chosen main stereotype in the stereotype list, leaving other ticks as they are, so
    ''' it is part of the saved stereotype text; the tick raises
    ''' lstbStereotypes_SelectedIndexChanged, which rebuilds that text.
    ''' </summary>
    Private Sub cbMainStereotype_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbMainStereotype.SelectedIndexChanged

        Try

            If cbMainStereotype.SelectedItem <> "" Then
                If Me.lstbStereotypes.Items.Contains(Me.cbMainStereotype.SelectedItem) Then
                    For idx As Integer = 0 To lstbStereotypes.Items.Count - 1
                        If lstbStereotypes.Items.Item(idx) = cbMainStereotype.SelectedItem Then
                            lstbStereotypes.SetSelected(idx, True)
                        End If
                    Next

                End If
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError(ex.ToString(), "")
        End Try
    End Sub


    ''' <summary>
    ''' Makes the list's selection exactly the given names: each entry is ticked if in the array and
    ''' unticked otherwise, and each change raises the list's SelectedIndexChanged handler.
    ''' </summary>
    Private Sub SetSelectedInListBox(ByVal pListBox As ListBox, ByVal pArray As ArrayList)
        Try
            For idx As Integer = 0 To pListBox.Items.Count - 1
                If pArray.Contains(pListBox.Items.Item(idx)) Then
                    pListBox.SetSelected(idx, True)
                Else
                    pListBox.SetSelected(idx, False)
                End If
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError(ex.ToString(), "")
        End Try


    End Sub

    Private Sub btCreateNewTaggedValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCreateNewTaggedValue.Click
        Try
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportAppError(ex.ToString(), "")
        End Try
    End Sub
#End Region

End Class
