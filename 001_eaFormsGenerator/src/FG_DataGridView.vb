' A DataGridView that lists model items under the panel's element and writes grid edits back to
' the repository. The constructor adds a hidden ID column at index 0 and then one grid column per
' column definition, then calls refreshControl. refreshControl gathers child elements, child
' packages, attributes or search results into ItemCollection and turns each item into a row
' through the matching get...ColumnItems helper. Saving runs through UpdateElement or
' saveDatagridData: rows whose ID is 0 go to CreateNewItem, which writes the new ID back into
' column 0, and rows with a positive ID go to updateExistingItem. The right-click menu,
' double-click, resize and column-width handlers share myDG, myDGSelectedRow, lastDGwidth and the
' resizing flags.
Option Strict Off

Imports EA
Imports VelriNex.ElementContent
Imports eaFormsLibrary
Imports FDCD
Imports VelriNex
Imports VelriNex.ItemChecks

Friend Class FG_DataGridView
    Inherits DataGridView
    Implements I_FG_Control

    ''' <summary>
    ''' The owning panel. It supplies the element whose children fill the grid, the LockedItem flag
    ''' that blocks editing and saving, and the save-and-close calls used by the double-click
    ''' handler.
    ''' </summary>
    Dim myPanel As FG_Panel = Nothing
    ''' <summary>
    ''' Only refreshControl assigns this, and only when the panel element's Type is Package. While
    ''' it is not Nothing, refreshControl reads children from this package instead of from the panel
    ''' element.
    ''' </summary>
    Dim myPackage As Package = Nothing
    Public Property Name As String Implements I_FG_Control.Name
    ''' <summary>
    ''' Model items gathered by refreshControl. It is cleared at the start of every refresh and may
    ''' hold elements, packages and attributes together; rows are built by checking each item's
    ''' ObjectType.
    ''' </summary>
    Dim ItemCollection As New ArrayList()
    ''' <summary>
    ''' Element type taken from the first triplet. refreshControl keeps only children whose Type
    ''' equals it, and it is also stored in Tag.
    ''' </summary>
    Dim RequiredElementType As String = ""
    ''' <summary>
    ''' Stereotype filter text from the first triplet. "&lt;All&gt;" turns stereotype filtering off
    ''' in refreshControl.
    ''' </summary>
    Dim RequiredStereotype As String = ""
    Dim myCD As ControlDefinition
    ''' <summary>
    ''' First triplet of the grid definition. Its ElementType chooses the data source in
    ''' refreshControl and the create and update paths in CreateNewItem and updateExistingItem.
    ''' </summary>
    Dim myDGTriplet As DGtriplets
    ''' <summary>
    ''' Read-only flag per grid column index. Slot 0 is the hidden ID column, and slots 1 to Count
    ''' follow the definition columns. FG_DataGridView_CellEnter only reopens a cell for editing
    ''' when its slot is False.
    ''' </summary>
    Dim myReadOnlyColumns() As Boolean
    ''' <summary>
    ''' When True, refreshControl also accepts a child whose MetaType, rather than its Stereotype,
    ''' is in the required stereotype list.
    ''' </summary>
    Dim useMetaTypes As Boolean = False
    ''' <summary>
    ''' The text column whose header equals the definition's SortColumn. The grid is sorted
    ''' ascending on it after construction and after each double-click.
    ''' </summary>
    Private DGVSortColumn As DataGridViewColumn = Nothing
    Private LockOnSave As Boolean = False
    ''' <summary>
    ''' Grid and row captured at the moment of a right-click. The menu handlers run after the menu
    ''' closes, when CurrentRow may have changed, so they work on these captured values.
    ''' </summary>
    Private myDG As DataGridView = Nothing
    Private myDGSelectedRow As DataGridViewRow = Nothing

    ''' <summary>
    ''' Menu captions. Each click handler compares sender.Text with its caption before acting, so
    ''' renaming a caption changes both the menu and that check.
    ''' </summary>
    Private Const cMnuDeleteRow As String = "Delete row"
    Private Const cMnuRowUp As String = "Move row up"
    Private Const cMnuRowDown As String = "Move row down"
    Private Const cMnuDate As String = "Enter date"
    ''' <summary>
    ''' Control width at the last proportional resize, used as the divisor in sizeColumns and
    ''' DG_ColumnWidthChanged. The constructor overwrites the starting value 1 with the real width.
    ''' </summary>
    Dim lastDGwidth As Integer = 1
    ''' <summary>
    ''' True while sizeColumns sets widths, so DG_ColumnWidthChanged ignores the width changes it
    ''' causes.
    ''' </summary>
    Dim resizing As Boolean = False
    ''' <summary>
    ''' Re-entry guard for DG_ColumnWidthChanged, whose own width assignments raise the same event
    ''' again.
    ''' </summary>
    Dim processingColWidth As Boolean = False

    ''' <summary>
    ''' True while refreshControl loads rows, so DataGridRowsAdded does not write combo defaults
    ''' over loaded values.
    ''' </summary>
    Dim refreshingControlFlag As Boolean = False

    Friend Sub dispose() Implements I_FG_Control.dispose
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the columns from pCD.DGDefinition, applies the layout and style from the control
    ''' definition, loads the rows and attaches the event handlers. Failures at each stage are
    ''' logged, and the constructor continues with whatever state was reached.
    ''' </summary>
    Public Sub New(ByRef pPanel As FG_Panel, ByVal pCD As ControlDefinition _
                   , ByVal pFormToolTip As ToolTip)

        Try
            myPanel = pPanel
            Me.Name = pCD.Name
            MyBase.Name = pCD.Name
            myCD = pCD
            ' Copied from the panel's form definition; it is read only by the refreshControl
            ' filters.
            useMetaTypes = myPanel._FD.useMetaTypes
            Try
                ' Only the first triplet is used. If it cannot be read, the failure is logged, and
                ' the element type and stereotype keep their empty starting values.
                myDGTriplet = pCD.DGDefinition.triplets(0)
                RequiredElementType = myDGTriplet.ElementType
                Me.Tag = RequiredElementType
                RequiredStereotype = myDGTriplet.MainStereotype
                ' In VB, comparing a String with = Nothing is also True for an empty string, so
                ' both a missing and a blank MainStereotype become the "<All>" wildcard.
                If RequiredStereotype = Nothing Then RequiredStereotype = "<All>"
            Catch ex As Exception
                PririLia.VELVIVANLogForm.reportException("New datagrid initialisation exception" _
                        , ex.ToString)
            End Try
            Try
                ' ReDim takes an upper bound, so a definition with 4 columns gives 5 slots: slot 0
                ' for the hidden ID column and slots 1 to 4 for the grid columns that follow it.
                ReDim myReadOnlyColumns(pCD.DGDefinition.columns.Count)
                Dim numColumns As Integer = pCD.DGDefinition.columns.Count - 1
                ' Space shared among the defined columns: the control width minus the vertical
                ' scroll bar and one pixel per column. For example, width 600, scroll bar 17 and 4
                ' columns give 600 - 17 - 3 - 1 = 579.
                Dim wdt As Integer = pCD.width - SystemInformation.VerticalScrollBarWidth _
                                     - numColumns - 1
                ' This undivided value is the width that scaleWidth shares out in proportion to
                ' each column's defined width.
                Dim PermanentFixedWidth As Integer = wdt
                If pCD.DGDefinition.columns Is Nothing Then
                    PririLia.VELVIVANLogForm.info("No columns defined for Datagrid")
                    Exit Sub
                End If

                If numColumns < 1 Then numColumns = 1
                wdt = wdt / numColumns

                'Work out fixed column width
                Dim colWidthTotal As Integer = 0
                ' Sum of all defined widths. It is the denominator scaleWidth uses to turn each
                ' column's width into a share of the available space.
                For Each col As DGColumn In pCD.DGDefinition.columns
                    colWidthTotal = colWidthTotal + col.width
                Next col


                Me.Size = New Drawing.Size(pCD.width, pCD.height)
                Me.Size = ControlSupportFunctions.CheckMinSize(Me.Size)
                'Create Columns
                Dim i As Integer = 1
                Dim NoColumns As Integer = pCD.DGDefinition.columns.Count
                Dim columnNumber As Integer = 0

                ' Running total of the widths given to the columns placed so far. The last defined
                ' column gets whatever remains of Me.Width, so the columns fill the control.
                Dim itemWidth As Integer = 0 'used to calculate if we are using all of the grid space

                ' Hidden ID column. menuDeleteRow_Click looks it up by the name "elementID", and
                ' the create loops skip it by that name.
                Columns.Add("elementID", "elementID")
                Dim DGSortColumnName As String
                Dim DGColName As String
                Dim DGColumn As Object
                DGSortColumnName = pCD.DGDefinition.SortColumn

                For Each col As DGColumn In pCD.DGDefinition.columns
                    DGColName = col.ColumnName
                    ' DGXB becomes a checkbox column, DGCB a combo box column and DGTB a text box
                    ' column. Each column's Name is set to the DataField, and the save code routes
                    ' values by that name.
                    If col.columnType = "DGXB" Then
                        DGColumn = New DataGridViewCheckBoxColumn()
                        DGColumn.HeaderText = col.ColumnName
                        DGColumn.name = col.DataField
                        ' Example: a defined width of 120 out of a total of 480, with 579 pixels
                        ' available, gives 120 / 480 * 579 = 144.75, rounded to 145. A defined
                        ' width of zero or less falls back to 50.
                        If col.width > 0 Then
                            DGColumn.width = scaleWidth(col.width, colWidthTotal, PermanentFixedWidth)
                        Else
                            DGColumn.width = 50
                        End If
                        columnNumber += 1
                        ' Because the last definition column is sized last, it absorbs rounding.
                        ' If Me.Width is 600 and the earlier columns take 450, it gets 150.
                        If columnNumber = NoColumns Then
                            DGColumn.width = Me.Width - itemWidth
                        Else
                            itemWidth = itemWidth + DGColumn.width
                        End If
                        If pCD.ToolTip <> "" Then DGColumn.ToolTipText = pCD.ToolTip
                        Columns.Add(DGColumn)
                    ElseIf col.columnType = "DGCB" Then
                        DGColumn = New DataGridViewComboBoxColumn()
                        DGColumn.autoSizeMode = DataGridViewAutoSizeColumnMode.None
                        ' Each value from the definition's ComboBoxDatavalues string becomes one
                        ' dropdown entry.
                        For Each comboItem As String In TypeConversions.ConvertStereotypesInStringToArrayList(col.ComboBoxDatavalues)
                            DGColumn.items.add(comboItem)
                        Next comboItem
                        DGColumn.HeaderText = col.ColumnName
                        DGColumn.name = col.DataField
                        If col.width > 0 Then
                            DGColumn.width = scaleWidth(col.width, colWidthTotal, PermanentFixedWidth)
                        Else
                            DGColumn.width = 50
                        End If
                        ' The default value kept in Tag is what DataGridRowsAdded writes into the
                        ' combo cells of a newly added row.
                        DGColumn.tag = col.ComboBoxDefaultValue
                        columnNumber += 1
                        If columnNumber = NoColumns Then
                            DGColumn.width = Me.Width - itemWidth
                        Else
                            itemWidth = itemWidth + DGColumn.width
                        End If
                        If pCD.ToolTip <> "" Then DGColumn.ToolTipText = pCD.ToolTip
                        Columns.Add(DGColumn)
                    ElseIf col.columnType = "DGTB" Then
                        DGColumn = New DataGridViewTextBoxColumn()
                        DGColumn.HeaderText = col.ColumnName
                        DGColumn.name = col.DataField
                        If col.width > 0 Then
                            DGColumn.width = scaleWidth(col.width, colWidthTotal, PermanentFixedWidth)
                        Else
                            DGColumn.width = 50
                        End If
                        If col.ColumnName = DGSortColumnName Then
                            DGColName = DGSortColumnName
                        End If
                        columnNumber += 1
                        'RePLace width with current datagrid width
                        If columnNumber = NoColumns Then
                            DGColumn.width = Me.Width - itemWidth
                        Else
                            itemWidth = itemWidth + DGColumn.width
                        End If
                        If pCD.ToolTip <> "" Then DGColumn.ToolTipText = pCD.ToolTip
                        Columns.Add(DGColumn)
                        ' Only a text box column can become the sort column; it is matched by
                        ' ColumnName, not by DataField.
                        If col.ColumnName = DGSortColumnName Then
                            DGVSortColumn = DGColumn
                        End If
                    Else
                        DGColumn = New DataGridViewTextBoxColumn()
                        If col.width > 0 Then
                            DGColumn.width = scaleWidth(col.width, colWidthTotal, PermanentFixedWidth)
                        Else
                            DGColumn.width = 50
                        End If
                    End If
                    ' After the increment, columnNumber equals the grid index of the column just
                    ' added, because the ID column sits at 0. A column is read-only if either its
                    ' own definition or the whole control is read-only.
                    myReadOnlyColumns(columnNumber) = False
                    If col.isReadOnly Or pCD.isReadOnly Then
                        If DGColumn IsNot Nothing Then
                            DGColumn.readonly = True
                            myReadOnlyColumns(columnNumber) = True
                        End If
                    End If
                Next col


                ' Column 0 holds each row's model ID (element, package element or attribute ID).
                ' It stays present but hidden, and every index calculation in this
                ' class assumes it sits at index 0.
                Columns(0).ReadOnly = True
                ' Hidden here, but its value is still read and written by all the save, delete and
                ' double-click code.
                Columns(0).Visible = False
                Me.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
                Me.Location = New System.Drawing.Point(pCD.x, pCD.y)
                MyBase.Name = pCD.DGDefinition.Name
                TabIndex = 0
                MyBase.Name = pCD.Name

                ' FromArgb with an alpha and a base Color keeps that color's RGB values and forces
                ' alpha 255, so the grid is drawn fully opaque.
                MyBase.BackColor = Color.FromArgb(255, setControlColor(pCD.BackColor))
                Me.BackgroundColor = Color.FromArgb(255, setControlColor(pCD.BackColor))
                MyBase.ForeColor = Color.FromArgb(255, setControlColor(pCD.ForeColor))
                MyBase.Font = pCD.Font
                Me.Location = New System.Drawing.Point(pCD.x, pCD.y)
                Me.Enabled = pCD.Enabled
                Me.AllowDrop = pCD.AllowDrop
                ' This anchor from the control definition replaces the Top, Left and Right anchor
                ' set a few lines earlier.
                Me.Anchor = Control_support_functions.setAnchorValue(pCD.Anchor)
                Me.TabIndex = pCD.TabOrder
                Me.RowHeadersVisible = False
                Me.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                Me.CellBorderStyle = DataGridViewCellBorderStyle.Raised
                ' Header cells use the control's back color and are wrapped and centred; the
                ' selection colours follow the system highlight colours.
                Dim colHeadingCellStyle As New DataGridViewCellStyle() With { _
                    .BackColor = VelriNex.ColourConversions.setControlColor(myCD.BackColor) _
                    , .ForeColor = SystemColors.WindowText _
                    , .SelectionBackColor = SystemColors.Highlight _
                    , .SelectionForeColor = SystemColors.HighlightText _
                    , .WrapMode = DataGridViewTriState.True _
                    , .Alignment = DataGridViewContentAlignment.MiddleCenter}
                Me.ColumnHeadersDefaultCellStyle = colHeadingCellStyle
                ' Rows grow to fit wrapped text in the displayed cells. This affects row heights,
                ' which AdjustHeightOfGridBasedOnRows adds up.
                Me.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
                Me.DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ' Single-cell selection with no multi-select. The handlers work from CurrentCell
                ' and CurrentRow, so there is always at most one row to act on.
                Me.SelectionMode = DataGridViewSelectionMode.CellSelect
                Me.MultiSelect = False
            Catch ex As Exception
                PririLia.VELVIVANLogForm.reportException("New datagrid exception" _
                        , ex.ToString)
            End Try
            ' Rows are loaded after every column exists. refreshControl builds each row as an
            ' array laid out in the same column order.
            refreshControl()

            ' Baseline width for the first proportional resize in sizeColumns.
            lastDGwidth = Me.Width


            ' The tooltip is copied onto the cells of the rows loaded so far; rows added later by
            ' the user do not get it here.
            If pFormToolTip IsNot Nothing Then
                Try
                    For Each row As DataGridViewRow In Me.Rows
                        For Each cell As DataGridViewCell In row.Cells
                            cell.ToolTipText = pCD.ToolTip
                        Next cell
                    Next
                Catch ex As Exception
                    PririLia.VELVIVANLogForm.reportException(ex.ToString)
                End Try
            End If



            ' The handlers are attached only after the first load, so that load does not go
            ' through the RowsAdded, resize or width handlers.
            AddHandler Me.MouseClick, AddressOf Me.DataGridMouseClick
            AddHandler Me.RowsAdded, AddressOf Me.DataGridRowsAdded
            AddHandler Me.CellMouseDoubleClick, AddressOf Me.DataGridMouseDoubleClickEvents
            AddHandler Me.DataError, AddressOf Me.DataErrorHandler
            AddHandler Me.Resize, AddressOf DG_Resize
            AddHandler Me.ColumnWidthChanged, AddressOf DG_ColumnWidthChanged
            AddHandler Me.CurrentCellDirtyStateChanged, AddressOf Me.CheckBoxStateChanged
            ' A locked panel item or a read-only control stops the user from adding or deleting
            ' rows.
            If myPanel.LockedItem Or pCD.isReadOnly Then
                Me.AllowUserToAddRows = False
                Me.AllowUserToDeleteRows = False
            Else
                Me.AllowUserToAddRows = True
                Me.AllowUserToDeleteRows = True
            End If
        Catch ex As InvalidCastException
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("New datagrid exception" _
                            , ex.ToString)
        End Try

        Try
            ' Read-only grids drop their borders and horizontal scrolling and shrink to fit their
            ' rows. The owning panel's AutoScroll is switched off as well.
            If pCD.isReadOnly Then
                Me.CellBorderStyle = DataGridViewCellBorderStyle.None
                Me.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
                myPanel.AutoScroll = False
                Me.HorizontalScrollBar.Hide()
                Me.HorizontalScrollBar.Visible = False
                Me.ScrollBars = ScrollBars.Vertical
                AdjustHeightOfGridBasedOnRows()
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        ' Initial sort on the configured text column, if there is one.
        If DGVSortColumn IsNot Nothing Then
            Sort(DGVSortColumn, System.ComponentModel.ListSortDirection.Ascending)
        End If
    End Sub

    ''' <summary>
    ''' Handles checkbox edits on the "element.Locked" field straight away, without waiting for a
    ''' save. Other checkbox columns are left for saveDatagridData.
    ''' </summary>
    Private Sub CheckBoxStateChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If TypeOf CurrentCell Is DataGridViewCheckBoxCell Then
                ' Grid column index minus one gives the definition index, because of the hidden ID
                ' column. For example, grid column 3 maps to definition column 2.
                Dim ColIndex As Integer = CurrentCell.ColumnIndex - 1
                Dim DGCol As DGColumn = myCD.DGDefinition.columns.Item(ColIndex)
                Dim DataField As String = DGCol.DataField
                Select Case DGCol.columnType
                    Case "DGXB"
                        Dim rowNumber As Integer = CurrentCell.RowIndex
                        Dim CurrentRow As DataGridViewRow = Me.Rows(rowNumber)
                        If DataField = "element.Locked" Then
                            ' CurrentCellDirtyStateChanged fires before the edit is committed, so
                            ' EditedFormattedValue holds the new checkbox state while Value still
                            ' holds the old one. Unchecking unlocks and updates the element at
                            ' once. Checking sets Locked on the fetched element and records True
                            ' in the row Tag, and saveDatagridData writes that lock after saving
                            ' the row.
                            If CurrentCell.EditedFormattedValue = False Then 'Need to change as form return type is not as a databound form
                                ' With Option Strict Off, a Nothing or numeric-string ID converts
                                ' to an Integer, and Nothing becomes 0. A row that has not been
                                ' saved yet therefore touches no element.
                                Dim elementID As Integer = Me.Item(0, rowNumber).Value
                                If elementID > 0 Then
                                    Dim lockElement As Element = FG_Panel.FG_PanelRepository.GetElementByID(elementID)
                                    lockElement.Locked = False
                                    lockElement.Update()
                                    ' The repository is told about the change only after Update
                                    ' has stored the unlocked state.
                                    FG_Panel.FG_PanelRepository.AdviseElementChange(elementID)
                                    CurrentRow.Tag = False
                                End If
                            Else
                                CurrentRow.Tag = True
                                Dim elementID As Integer = Me.Item(0, rowNumber).Value
                                If elementID > 0 Then
                                    Dim lockElement As Element = FG_Panel.FG_PanelRepository.GetElementByID(elementID)
                                    lockElement.Locked = True
                                    FG_Panel.FG_PanelRepository.AdviseElementChange(elementID)
                                    CurrentRow.Tag = True
                                End If
                            End If
                        End If
                End Select
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Because a DataError handler is attached, the grid does not show its default error dialog for
    ''' cell format or parse errors. The handler body takes no further action on them.
    ''' </summary>
    Private Sub DataErrorHandler(ByVal sender As Object, _
        ByVal e As DataGridViewDataErrorEventArgs)
        Try
            Dim myElementID As Object
            myElementID = sender
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the header height and every row height, and only ever shrinks the control. For example,
    ''' a 23-pixel header and three 22-pixel rows give 89, so a 200-pixel grid becomes 90 high with
    ''' no scroll bars. A grid whose rows already overflow keeps its height.
    ''' </summary>
    Private Sub AdjustHeightOfGridBasedOnRows()
        Dim newDGHeight As Integer = ColumnHeadersHeight
        Dim DGRow As DataGridViewRow
        For Each DGRow In Rows
            newDGHeight = newDGHeight + DGRow.Height
        Next
        If newDGHeight < Me.Height Then
            Me.Height = newDGHeight + 1
            ScrollBars = ScrollBars.None
        End If
    End Sub

    ''' <summary>
    ''' refreshControl marks every loaded row ReadOnly. When a cell is entered and is not already
    ''' being edited, this clears ReadOnly on that single cell unless myReadOnlyColumns marks its
    ''' column as read-only. The array is indexed by grid column, as the constructor filled it.
    ''' </summary>
    Private Sub FG_DataGridView_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles MyBase.CellEnter
        'Check to see if readonly
        Dim isEnabled As Boolean = Me.Enabled
        Dim DGSender As Object = sender
        Dim sendersIsCurrentCellInEditMode As Boolean = IsCurrentCellInEditMode
        Dim currentColIndex As Integer = CurrentCell.ColumnIndex
        If Not IsCurrentCellInEditMode Then
            If myReadOnlyColumns(currentColIndex) = False Then
                CurrentCell.ReadOnly = False
            End If
        End If

        Dim myVar As Boolean = IsCurrentRowDirty
    End Sub

    ''' <summary>
    ''' A right-click builds a new context menu each time. Nothing is shown for a read-only control
    ''' or a locked panel item, and the date entry only appears when the current cell's field is a
    ''' date tagged value.
    ''' </summary>
    Protected Sub DataGridMouseClick(ByVal sender As Object, _
                                     ByVal e As System.Windows.Forms.MouseEventArgs)
        Try


            If e.Button = Windows.Forms.MouseButtons.Right Then
                If myCD.isReadOnly Then Exit Sub
                ' The sender and current row are kept in fields because the menu item handlers
                ' fire later and read them instead of the live selection.
                myDG = sender
                myDGSelectedRow = CurrentRow
                Dim myMenu As Windows.Forms.ContextMenu = New Windows.Forms.ContextMenu
                If Not myPanel.LockedItem Then
                    Dim myMenuItemDelete As Windows.Forms.MenuItem = New Windows.Forms.MenuItem(cMnuDeleteRow)
                    myMenu.MenuItems.Add(myMenuItemDelete)
                    AddHandler myMenuItemDelete.Click, AddressOf Me.menuDeleteRow_Click

                    Dim myMenuItemRowUp As Windows.Forms.MenuItem = New Windows.Forms.MenuItem(cMnuRowUp)
                    myMenu.MenuItems.Add(myMenuItemRowUp)

                    Dim myMenuItemRowDown As Windows.Forms.MenuItem = New Windows.Forms.MenuItem(cMnuRowDown)
                    myMenu.MenuItems.Add(myMenuItemRowDown)

                    If isCurrentCellDateType(CurrentCell) Then
                        Dim myMenuItemDate As Windows.Forms.MenuItem = New Windows.Forms.MenuItem(cMnuDate)
                        myMenu.MenuItems.Add(myMenuItemDate)
                        AddHandler myMenuItemDate.Click, AddressOf Me.setDate
                    End If

                    AddHandler myMenuItemRowUp.Click, AddressOf Me.menuMoveUp_Click
                    AddHandler myMenuItemRowDown.Click, AddressOf Me.menuMoveDown_Click

                    myMenu.Show(CType(sender, Control), New Point(e.Location.X, e.Location.Y))
                End If
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the cell's grid column back to its definition column (grid index minus one) and asks
    ''' isDateTag about that column's DataField. Any failure is logged and counts as not a date.
    ''' </summary>
    Private Function isCurrentCellDateType(ByVal pCurrentCell As DataGridViewCell) As Boolean
        Try
            Dim ColIndex As Integer = pCurrentCell.ColumnIndex - 1
            Dim DGCol As DGColumn = myCD.DGDefinition.columns.Item(ColIndex)
            Dim DataField As String = DGCol.DataField
            Return isDateTag(DataField)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    'This is designed to help users quickly set a date value
    Private Sub setDate()
        Try
            If TypeOf Me.CurrentCell Is DataGridViewTextBoxCell Then
                Dim myDate As New frmDate(Me.CurrentCell.Value)
                myDate.ShowDialog()
                Dim newDate As DateTime = myDate.currentDate
                Dim newDateString As String = newDate.ToString("yyyy-MM-dd")
                If newDateString IsNot Nothing Then Me.CurrentCell.Value = newDateString
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A column counts as a date when its DataField is a tagged value and the first repository
    ''' property type whose "TV." plus Tag equals that field has "Type=Date" in its Detail. For
    ''' example, "TV.Due" matches a property type tagged "Due". Once a match is found, no further
    ''' property types are checked.
    ''' </summary>
    Private Function isDateTag(ByVal tagName As Object) As Boolean
        'Used to check if current tagname is defined as a date, checks the MR meta file
        Try
            If TaggedValueFunctions.isTaggedValue(tagName) = False Then Return False

            Dim myColl As EA.Collection
            Dim PropTypes As EA.PropertyType
            Dim myTag As String

            myColl = FG_Panel.FG_PanelRepository.PropertyTypes
            For Each PropTypes In myColl
                'Get the relevant taggedproperty
                myTag = "TV." & PropTypes.Tag
                If myTag = tagName Then
                    Dim elementConstraints As String = PropTypes.Detail
                    If elementConstraints.Contains("Type=Date") Then Return True
                    Return False
                End If
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Saves pending rows first so the clicked row can get an ID. If it still has none, this
    ''' handler creates the item directly from the row. It then opens a generated form for the
    ''' element when CheckForFD returns True, or shows the element in the project view otherwise.
    ''' </summary>
    Private Sub DataGridMouseDoubleClickEvents(ByVal sender As Object, _
        ByVal e As System.EventArgs)
        'This is designed to allow a double click event to open up a window when a user clicks in the ID cell of a datagrid row
        'If ID is greater than 0 then it opens up the appropriate form to display / edit the data depending upon the element type stored in that row
        Dim elementID As Integer

        Try
            Dim DG As DataGridView = sender
            Dim rowNumber As Integer = DG.CurrentCell.RowIndex
            elementID = DG.Item(0, rowNumber).Value
            'Save any pending changes
            saveDatagridData()
            ' Read again after saveDatagridData, because saving a new row writes its new ID into
            ' column 0.
            elementID = DG.Item(0, rowNumber).Value
            If elementID = 0 And myCD.isReadOnly = False Then
                'Check again to see if we actually want to create a new item by checking for "UN-NAMED" items in the datagrid

                Dim myDGCol As DataGridViewColumn
                ' Only the "element.Name" column triggers creation. A blank name becomes
                ' "UN-NAMED" in the cell, so later saves see a named row.
                For Each myDGCol In Me.Columns
                    Dim columnName As String = myDGCol.Name
                    Select Case columnName
                        Case "element.Name"
                            Dim ItemName As String = CurrentRow.Cells(myDGCol.Index).Value
                            If ItemName = "" Then
                                ItemName = "UN-NAMED"
                                CurrentRow.Cells(myDGCol.Index).Value = ItemName
                            End If
                            Dim link As DGDefinition = Nothing
                            Dim triplet As DGtriplets = Nothing
                            Dim ObjectGuid As String
                            Dim ElementType As String = ""
                            Dim StereoType As String = ""
                            link = myCD.DGDefinition
                            triplet = link.triplets(0)

                            If triplet IsNot Nothing Then
                                ElementType = triplet.ElementType
                                StereoType = triplet.MainStereotype
                                ' "<All>" is a filter wildcard, not a real stereotype, so new
                                ' items get an empty stereotype in that case.
                                If StereoType = "<All>" Then StereoType = ""
                            End If

                            ObjectGuid = (myPanel.Element).ElementGUID

                            ' Without a GUID on the panel element there is no parent to add to, so
                            ' nothing is created and the note is only logged.
                            If ObjectGuid = "" Then
                                'Assume managed by GUID value is false
                                'Should show a message to the user if this is in edit mode - as no element will be created
                                'Macro will work fine as modal focused upon tagged value user level
                                PririLia.VELVIVANLogForm.info("No GUID available to use to store the element so no element created for " & ItemName)
                            Else
                                'Need to determine the type of element to write into whether it is a package or an element
                                If (myPanel.Element).Type = "Package" Then
                                    Dim ParentPackage As Package = FG_Panel.FG_PanelRepository.GetPackageByGuid((myPanel.Element).ElementGUID)
                                    If ElementType <> "" Then
                                        ' For a package child, the new sub-package's element is
                                        ' fetched by the package GUID, and the stereotype is set
                                        ' on that element.
                                        If ElementType = "Package" Then
                                            Dim NewDGpackage As Package = ParentPackage.Packages.AddNew(ItemName, ElementType)
                                            If NewDGpackage.Update Then
                                                Dim NewDGelement As Element = FG_Panel.FG_PanelRepository.GetElementByGuid(NewDGpackage.PackageGUID)
                                                NewDGelement.Stereotype = StereoType
                                                If NewDGelement.Update Then
                                                    FG_Panel.FG_PanelRepository.AdviseElementChange(NewDGelement.ElementID)
                                                    ' Writing the new ID into column 0 lets the
                                                    ' form-opening step below find the element, and
                                                    ' makes later saves update it rather than create it
                                                    ' again.
                                                    CurrentRow.Cells(0).Value = NewDGelement.ElementID
                                                    ' Copies the other cells into the new element. Names
                                                    ' starting with the eight characters "element." go
                                                    ' to setElementValue, and names with the TV. prefix
                                                    ' become tagged values with the prefix removed. A
                                                    ' blank stereotype cell falls back to the triplet
                                                    ' stereotype.
                                                    For Each DGColumn As DataGridViewColumn In Me.Columns
                                                        If DGColumn.Name <> "element.Name" And DGColumn.Name <> "elementID" Then
                                                            Dim DGValue As String = CurrentRow.Cells(DGColumn.Index).Value
                                                            If Strings.Left(DGColumn.Name, 8) = "element." Then
                                                                If DGColumn.Name = "element.Stereotype" Then
                                                                    If DGValue = "" Then DGValue = StereoType
                                                                End If
                                                                setElementValue(FG_Panel.FG_PanelRepository, NewDGelement, DGColumn.Name, DGValue)
                                                            ElseIf Strings.Left(DGColumn.Name, cTVLength) = "TV." Then
                                                                setElementTaggedValue(FG_Panel.FG_PanelRepository, NewDGelement, Strings.Right(DGColumn.Name, Len(DGColumn.Name) - cTVLength), DGValue, True)
                                                            End If
                                                        End If
                                                    Next
                                                Else
                                                    PririLia.VELVIVANLogForm.reportAppError("Failed to create element within package from Datagrid " & MyBase.Name & " Element name " & ItemName)
                                                End If
                                            End If
                                        Else
                                            Dim NewDGelement As Element = ParentPackage.Elements.AddNew(ItemName, ElementType)
                                            NewDGelement.Stereotype = StereoType
                                            If NewDGelement.Update Then
                                                FG_Panel.FG_PanelRepository.AdviseElementChange(NewDGelement.ElementID)
                                                CurrentRow.Cells(0).Value = NewDGelement.ElementID
                                                For Each DGColumn As DataGridViewColumn In Me.Columns
                                                    If DGColumn.Name <> "element.Name" And DGColumn.Name <> "elementID" Then
                                                        Dim DGValue As String = CurrentRow.Cells(DGColumn.Index).Value
                                                        If Strings.Left(DGColumn.Name, 8) = "element." Then
                                                            If DGColumn.Name = "element.Stereotype" Then
                                                                If DGValue = "" Then DGValue = StereoType
                                                            End If
                                                            setElementValue(FG_Panel.FG_PanelRepository, NewDGelement, DGColumn.Name, DGValue)
                                                        ElseIf Strings.Left(DGColumn.Name, cTVLength) = "TV." Then
                                                            setElementTaggedValue(FG_Panel.FG_PanelRepository, NewDGelement, Strings.Right(DGColumn.Name, Len(DGColumn.Name) - cTVLength), DGValue, True)
                                                        End If
                                                    End If
                                                Next
                                            Else
                                                PririLia.VELVIVANLogForm.reportAppError("Failed to create element within package from Datagrid " & MyBase.Name & " Element name " & ItemName)
                                            End If
                                        End If
                                    End If
                                Else
                                    ' When the panel element is not a package, the new item is
                                    ' created as a child element of it.
                                    If ElementType <> "" Then
                                        Dim NewDGelement As Element = (myPanel.Element).Elements.AddNew(ItemName, ElementType)
                                        NewDGelement.Stereotype = StereoType
                                        If NewDGelement.Update Then
                                            CurrentRow.Cells(0).Value = NewDGelement.ElementID
                                            For Each DGColumn As DataGridViewColumn In Me.Columns
                                                If DGColumn.Name <> "element.Name" And DGColumn.Name <> "elementID" Then
                                                    Dim DGValue As String = CurrentRow.Cells(DGColumn.Index).Value
                                                    If Strings.Left(DGColumn.Name, 8) = "element." Then
                                                        If DGColumn.Name = "element.Stereotype" Then
                                                            If DGValue = "" Then DGValue = StereoType
                                                        End If
                                                        setElementValue(FG_Panel.FG_PanelRepository, NewDGelement, DGColumn.Name, DGValue)
                                                    ElseIf Strings.Left(DGColumn.Name, cTVLength) = "TV." Then
                                                        setElementTaggedValue(FG_Panel.FG_PanelRepository, NewDGelement, Strings.Right(DGColumn.Name, Len(DGColumn.Name) - cTVLength), DGValue, True)
                                                    End If
                                                End If
                                            Next
                                        Else
                                            PririLia.VELVIVANLogForm.reportAppError("Failed to create element within element in Datagrid " & MyBase.Name & " Element name " & ItemName)
                                        End If
                                    End If
                                End If
                            End If
                        Case Else
                            'Nothing as we must be a column that is empty
                    End Select
                Next
            End If

            'Now determine the type of element to show
            'All we need is the elementID
            elementID = CurrentRow.Cells(0).Value

            'See if we can find the an element view within EA for this element - done on a modal level the code cannot run whilst we are doing this - assume user has picked this item for a reason !!
            If elementID > 0 Then
                'Need to create a new form and split out the toolstrip
                Dim DGelement As Element = Nothing
                DGelement = FG_Panel.FG_PanelRepository.GetElementByID(elementID)
                If FG_Controller.FG_FormStore.CheckForFD(DGelement) Then
                    ' With SaveOnChange, the current panel is saved and closed before the next
                    ' form opens. If the save fails, the handler stops and nothing opens.
                    If myCD.SaveOnChange Then
                        If Not myPanel.SavePanelContents() Then
                            PririLia.VELVIVANLogForm.info("Failed to save and close current panel")
                            Exit Sub
                        End If
                        myPanel.closePanelAndContainer()
                    End If
                    'Run through FormGenerate controller to open the next item
                    'Passotg True makes the new element a modal form
                    Dim FGController As New FG_Controller(FG_Panel.FG_PanelRepository, True)
                    If Not FGController.FormGenerateRequestFromInForm(DGelement) Then
                        'No form to show - unlikely as we have gone through a search period
                        MsgBox("unable to process this element")
                    Else
                        'Refresh the control to show any item changes
                        If myCD.SaveOnChange = False Then
                            refreshControl()
                            Me.Rows(rowNumber).Selected = True
                            Me.CurrentCell = Me.Rows(rowNumber).Cells(1)
                        End If
                    End If
                Else
                    'show EA in Project View
                    FG_Panel.FG_PanelRepository.ShowInProjectView(DGelement)
                End If
            End If
            ' Reloading and creation can reorder rows, so the configured sort is applied again.
            If DGVSortColumn IsNot Nothing Then
                Sort(DGVSortColumn, System.ComponentModel.ListSortDirection.Ascending)
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    'Procedures to handle the row popup
    Private Sub menuDeleteRow_Click(ByVal sender As Object, _
            ByVal e As System.EventArgs)
        'See what menu story caused it
        Try
            If sender.Text = cMnuDeleteRow Then
                If myDG IsNot Nothing Then
                    If Not myDG.Rows Is Nothing Then
                        'Get the elemnt ID of this row to see if we want to delete it
                        Dim elementID As Integer = myDGSelectedRow.Cells("elementID").Value
                        If elementID > 0 Then
                            Dim DGelement As Element = FG_Panel.FG_PanelRepository.GetElementByID(elementID)
                            If DGelement IsNot Nothing Then
                                If Not deleteElement(FG_Panel.FG_PanelRepository, DGelement) Then
                                    PririLia.VELVIVANLogForm.info("Failed to delete element in Datagrid, element name = " & DGelement.Name)
                                End If
                            End If
                        End If
                        'All we can do here actually is to remove the row from the datagrid view
                        myDG.Rows.Remove(myDGSelectedRow)
                        myDG.Refresh()
                    End If
                End If
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the captured row up one place by taking out the row above it and inserting that row
    ''' back just below. For example, with the selected row at index 3, row 2 is removed, the
    ''' selected row becomes index 2 and the old row 2 goes to index 3. Only the grid order changes;
    ''' nothing is written to the model.
    ''' </summary>
    Private Sub menuMoveUp_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs)
        Try
            If sender.Text = cMnuRowUp Then
                If myDG IsNot Nothing Then
                    If Not myDG.Rows Is Nothing Then
                        Dim rowIndex As Integer = myDGSelectedRow.Index
                        If rowIndex > 0 Then
                            Dim extractedRow As DataGridViewRow
                            extractedRow = myDG.Rows(rowIndex - 1)
                            myDG.Rows.RemoveAt(rowIndex - 1)
                            myDG.Rows.Insert(rowIndex, extractedRow)
                        End If
                        myDG.Refresh()
                    End If
                End If
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the captured row down one place by removing it and inserting it again one index lower,
    ''' then makes its first visible cell current. A row already at the last index stays where it
    ''' is. As with moving up, the new order is not written to the model.
    ''' </summary>
    Private Sub menuMoveDown_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs)
        Try
            If sender.Text = cMnuRowDown Then
                If myDG IsNot Nothing Then
                    If Not myDG.Rows Is Nothing Then
                        Dim rowIndex As Integer = myDGSelectedRow.Index
                        If rowIndex < myDG.Rows.Count - 1 Then
                            Dim extractedRow As DataGridViewRow
                            extractedRow = myDG.Rows(rowIndex + 1)
                            myDG.Rows.RemoveAt(rowIndex)
                            myDG.Rows.Insert(rowIndex + 1, myDGSelectedRow)
                            myDG.CurrentCell = myDG.Rows(rowIndex + 1).Cells(1)
                        End If
                        myDG.Refresh()
                    End If
                End If
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    Private Sub FG_DataGridView_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        'Cell / column tooltips

        Try
            Dim myElementID As Object
            myElementID = sender
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' When the user adds a row, fills every combo box cell of that row with its column's default
    ''' value kept in Tag. The row index comes from CurrentCell rather than the event arguments, and
    ''' row 0 is used when there is no current cell.
    ''' </summary>
    Private Sub DataGridRowsAdded(ByVal sender As Object, _
        ByVal e As DataGridViewRowsAddedEventArgs)
        'This is basically to rest the ID field to a value of Zero
        If refreshingControlFlag Then Exit Sub
        Try
            Dim pDG As DataGridView = sender
            Dim pCurrentRow As Integer = 0
            If pDG.CurrentCell IsNot Nothing Then
                pCurrentRow = pDG.CurrentCell.RowIndex
            End If
            If pCurrentRow >= 0 Then
                For Each col As DataGridViewColumn In pDG.Columns
                    If True = TypeOf col Is DataGridViewComboBoxColumn Then
                        pDG.Item(col.Name, pCurrentRow).Value = col.Tag
                    End If
                Next col
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' refreshControl calls this with the triplet's Stereotype as the search name and its
    ''' MainStereotype as the search term. When the repository query fails, a message box warns the
    ''' user, the exception is logged and the list gathered so far is returned.
    ''' </summary>
    Private Function runSearch(ByVal SearchName As String, ByVal SearchTerm As String) As ArrayList
        Dim myList As New ArrayList()
        Dim mylist2 As New ArrayList()
        Dim myCollection As EA.Collection
        Dim myElement As EA.Element
        Dim myObject As EA.Element
        Try
            myCollection = FG_Panel.FG_PanelRepository.GetElementsByQuery(SearchName, SearchTerm)
            Dim i As Integer
            Dim NoElements As Integer
            NoElements = myCollection.Count
            For i = 0 To NoElements - 1
                myElement = myCollection.GetAt(i)
                If myElement.Type = "Package" Then
                    myObject = FG_Panel.FG_PanelRepository.GetElementByGuid(myElement.ElementGUID) 'myElement as EA.Element
                    myList.Add(myObject)
                Else
                    'Check element type
                    If isValidElementType(myElement.Type) Then
                        mylist2.Add(myElement)
                    Else
                        mylist2.Add(myElement)
                    End If
                End If
            Next i
        Catch ex As Exception
            Dim ErrMsg As String
            ErrMsg = "Beware - the Datagrid search failed as a result of an internal exception in EA, and it is likely that EA will now crash" & vbCrLf & vbCrLf _
            & "In our experience this is due to a rogue element in your model - we suggest you run a project integrity check - although this may not necessarily find the rogue element"

            MsgBox(ErrMsg, MsgBoxStyle.Exclamation, "Datagrid search failed")
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return mylist2
    End Function

    ''' <summary>
    ''' Builds one row array with Count + 1 slots: slot 0 holds the element ID as text, and slot i
    ''' holds the value for definition column i. Nothing is returned for an ID of zero or less, or
    ''' on any exception, and refreshControl then adds no row.
    ''' </summary>
    Private Function getElementColumnItems(ByVal pElement As Element) As Object()
        Dim DGelementID As Integer
        Dim DGRow As New DataGridViewRow
        Dim ColumnNumber As Integer

        Try
            ColumnNumber = 0
            DGelementID = pElement.ElementID
            Dim CellWidth As Single
            If DGelementID > 0 Then
                'Loop through the columns and add the data into the row
                Dim NoColumns As Integer = myCD.DGDefinition.columns.Count
                Dim newRow(0 To NoColumns) As Object
                newRow.SetValue(DGelementID.ToString, ColumnNumber)
                Dim DGvalue As Object
                Dim celtype As String
                For Each col As DGColumn In myCD.DGDefinition.columns
                    ColumnNumber = ColumnNumber + 1
                    Dim ColumnHeader As String = col.ColumnName
                    Dim DataField As String = col.DataField
                    'The datagridview can only handle either native datatypes OR to get specific with a boolean to handle checkboxes
                    DGvalue = Nothing
                    ' A checkbox value is True only when the stored text is exactly "true" or
                    ' "True". An empty combo value takes the column default, and a column type not
                    ' listed here leaves Nothing.
                    Select Case col.columnType
                        Case "DGXB"
                            DGvalue = False
                            If getElementValue(FG_Panel.FG_PanelRepository, pElement, DataField) = "true" Or _
                                getElementValue(FG_Panel.FG_PanelRepository, pElement, DataField) = "True" Then
                                DGvalue = True
                            End If
                        Case "DGCB"
                            DGvalue = getElementValue(FG_Panel.FG_PanelRepository, pElement, DataField)
                            If col.columnType = "DGCB" And DGvalue = "" Then
                                DGvalue = col.ComboBoxDefaultValue
                            End If
                        Case "DGTB"
                            DGvalue = getElementValue(FG_Panel.FG_PanelRepository, pElement, DataField)
                    End Select
                    ' Me.Columns(ColumnNumber) is the grid column for definition column
                    ' ColumnNumber, because the hidden ID column sits at grid index 0.
                    CellWidth = Me.Columns(ColumnNumber).Width
                    If ColumnNumber = 1 Then
                        celtype = "top"
                    End If
                    Dim DGvalueAsString As String = DGvalue
                    'Code shoud test to see if we are only reading from the datagrid as in a notes field for example
                    If myCD.isReadOnly Then
                        DGvalueAsString = StringEllipsis(Me, myCD.Font, DGvalue, CellWidth)
                    End If
                    newRow.SetValue(DGvalueAsString, ColumnNumber)
                Next
                Return newRow
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same row layout as getElementColumnItems, filled from the element behind the package, found
    ''' by the package GUID. Every column, including checkbox columns, gets the raw string value.
    ''' </summary>
    Private Function getPackageColumnItems(ByVal pPackage As Package) As String()
        Dim DGelementID As Integer
        Dim DGelement As Element
        Dim ColumnNumber As Integer
        Try
            ColumnNumber = 0
            DGelement = FG_Panel.FG_PanelRepository.GetElementByGuid(pPackage.PackageGUID)
            DGelementID = DGelement.ElementID
            If DGelementID > 0 Then
                Dim newRow(0 To myCD.DGDefinition.columns.Count) As String
                newRow.SetValue(DGelementID.ToString, ColumnNumber)
                Dim DGvalue As String
                For Each col As DGColumn In myCD.DGDefinition.columns
                    ColumnNumber = ColumnNumber + 1
                    Dim ColumnHeader As String = col.ColumnName
                    Dim DataField As String = col.DataField
                    'The datagridview can only handle either native datatypes OR to get specific with a boolean to handle checkboxes
                    DGvalue = getElementValue(FG_Panel.FG_PanelRepository, DGelement, DataField)
                    If col.columnType = "DGCB" And DGvalue = "" Then
                        DGvalue = col.ComboBoxDefaultValue
                    End If
                    newRow.SetValue(DGvalue, ColumnNumber)
                Next
                Return newRow
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same row layout as getElementColumnItems, but slot 0 holds the attribute ID and values come
    ''' from getAttributeValue. No ellipsis is applied.
    ''' </summary>
    Private Function getAttributeColumnItems(ByVal pAttribute As EA.Attribute) As Object()
        Dim DGAttributeID As Integer
        Dim DGRow As New DataGridViewRow

        Dim ColumnNumber As Integer

        Try
            ColumnNumber = 0
            DGAttributeID = pAttribute.AttributeID
            If DGAttributeID > 0 Then
                'Loop through the columns and add the data into the row
                Dim NoColumns As Integer = myCD.DGDefinition.columns.Count
                Dim newRow(0 To NoColumns) As Object
                newRow.SetValue(DGAttributeID.ToString, ColumnNumber)
                Dim DGvalue As Object
                For Each col As DGColumn In myCD.DGDefinition.columns
                    ColumnNumber = ColumnNumber + 1
                    Dim ColumnHeader As String = col.ColumnName
                    Dim DataField As String = col.DataField
                    'The datagridview can only handle either native datatypes OR to get specific with a boolean to handle checkboxes
                    DGvalue = Nothing
                    Select Case col.columnType
                        Case "DGXB"
                            DGvalue = False
                            If getAttributeValue(FG_Panel.FG_PanelRepository, pAttribute, DataField) = "true" Or _
                                getAttributeValue(FG_Panel.FG_PanelRepository, pAttribute, DataField) = "True" Then
                                DGvalue = True
                            End If
                        Case "DGCB"
                            DGvalue = getAttributeValue(FG_Panel.FG_PanelRepository, pAttribute, DataField)
                            If col.columnType = "DGCB" And DGvalue = "" Then
                                DGvalue = col.ComboBoxDefaultValue
                            End If
                        Case "DGTB"
                            DGvalue = getAttributeValue(FG_Panel.FG_PanelRepository, pAttribute, DataField)
                    End Select
                    newRow.SetValue(DGvalue, ColumnNumber)
                Next
                Return newRow
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Measures with a fixed Arial 9 font and a one-pixel tolerance. Text that fits is returned
    ''' unchanged. Otherwise characters are dropped from the end until the text plus "..." fits; for
    ''' example, 130 pixels of text in a 100-pixel column is cut until the text with the ellipsis is
    ''' at most 101 pixels.
    ''' </summary>
    Private Shared Function StringEllipsis(ByVal grid As FG_DataGridView, ByVal cellFont As Font, ByVal text As String, ByVal columnWidth As Single) As String
        Dim testString As String = "..."
        Dim myFont As String = "Arial"
        Dim mySize As Single = 9
        Dim Tolerance As Single = 1
        Using g As Graphics = grid.CreateGraphics(), measureFont As New Font(myFont, mySize)
            Dim textWidth As Single = g.MeasureString(text, measureFont).Width
            If textWidth <= columnWidth + Tolerance Then
                Return text
            End If
            Do While g.MeasureString(text + testString, measureFont).Width > columnWidth + Tolerance
                text = text.Substring(0, text.Length - 1)
            Loop
        End Using
        Return text + testString
    End Function

    Private Sub DG_Resize(ByVal sender As Object, ByVal e As EventArgs)
        sizeColumns()
    End Sub

    ''' <summary>
    ''' Rescales the visible columns in proportion to the new control width. Fewer than two columns
    ''' means only the ID column exists, so nothing is done.
    ''' </summary>
    Private Sub sizeColumns()

        Dim dgw As Integer
        Dim runningColumnTotal As Integer
        Dim currentColumn As Integer
        Dim NoColumns As Integer

        Try

            If Me.Columns.Count < 2 Then Exit Sub
            resizing = True
            NoColumns = Me.Columns.Count
            runningColumnTotal = 0
            dgw = Me.Columns.GetColumnsWidth(DataGridViewElementStates.Displayed)
            ' Columns 1 to N-2 scale by Me.Width / lastDGwidth. The last column takes the rest, so
            ' the total matches the control width, and column 0 stays hidden. Example: growing from
            ' 400 to 500 turns an 80-pixel column into 80 * 500 / 400 = 100.
            For currentColumn = 1 To NoColumns - 2
                ' The / operator yields a Double, which is rounded when it is assigned back to the
                ' Integer width.
                Columns(currentColumn).Width = _
                Columns(currentColumn).Width * Me.Width / lastDGwidth
                runningColumnTotal = runningColumnTotal + Columns(currentColumn).Width
            Next currentColumn
            Columns(NoColumns - 1).Width = Me.Width - runningColumnTotal
            lastDGwidth = Me.Width
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        ' Outside the Try, so the flag is cleared even when a width assignment throws.
        resizing = False

    End Sub

    ''' <summary>
    ''' When the user drags a column edge, scales the columns to the right of it to fit the
    ''' remaining space, and the last column absorbs the rest. The rows are then reloaded.
    ''' </summary>
    Private Sub DG_ColumnWidthChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)
        'This is designed to resize columns
        Dim colIndex As Integer
        Dim dgw As Integer
        Dim reducingColumnTotal As Integer
        Dim runningColumnTotal As Integer
        Dim currentColumn As Integer
        Dim NoColumns As Integer
        Dim TerminalColumGap As Integer
        Try
            If resizing Or processingColWidth Then Exit Sub
            processingColWidth = True
            colIndex = e.Column.Index
            NoColumns = Me.Columns.Count
            reducingColumnTotal = 0
            ' Width of the visible columns from index 1 up to and including the one that changed;
            ' this left part is kept as the user set it.
            For currentColumn = 1 To colIndex
                'Work out left Hand side
                reducingColumnTotal = reducingColumnTotal + Columns(currentColumn).Width
            Next currentColumn

            dgw = Me.Columns.GetColumnsWidth(DataGridViewElementStates.Displayed)

            'Work out change in columns to relevant right hand side
            runningColumnTotal = dgw - reducingColumnTotal

            'reset columns
            Dim total As Integer = 0
            ' Example: control width 500 and lastDGwidth 500, with visible columns of 150, 150 and
            ' 200. Widening the first to 200 makes the displayed total 550, so 350 is left on the
            ' right. The middle column becomes 150 * 350 / 500 = 105, and the last gets 500 - 200
            ' - 105 = 195.
            For currentColumn = colIndex + 1 To NoColumns - 2
                Columns(currentColumn).Width = _
                Columns(currentColumn).Width * runningColumnTotal / lastDGwidth
                total = total + Columns(currentColumn).Width
            Next currentColumn

            TerminalColumGap = Me.Width - reducingColumnTotal - total
            ' A negative gap is clamped to zero, so the last column never gets a negative width.
            If TerminalColumGap < 0 Then
                TerminalColumGap = 0
            End If
            Columns(NoColumns - 1).Width = TerminalColumGap

            lastDGwidth = Me.Width
            refreshControl()
            processingColWidth = False
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns this column's share of the total defined width, multiplied by the available width.
    ''' Convert.ToInt32 rounds half values to the nearest even number. Any exception, such as
    ''' converting a NaN or infinite result, returns 50, the same fallback used for unset widths.
    ''' </summary>
    Private Function scaleWidth(ByVal pColwidth As Integer, _
                                ByVal pColWidthTotal As Integer, _
                                ByVal pdgWidth As Integer) As Integer
        Try
            Dim colWidthPercent As Single = pColwidth / pColWidthTotal
            Dim colWidth As Single = colWidthPercent * pdgWidth
            Dim colWidthInt As Integer = Convert.ToInt32(colWidth)
            scaleWidth = colWidthInt
            Exit Function
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        scaleWidth = 50
    End Function
    ''' <summary>
    ''' Clears the grid and rebuilds it from the model. refreshingControlFlag stays set during the
    ''' load so DataGridRowsAdded does not fill in combo defaults.
    ''' </summary>
    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl
        refreshingControlFlag = True
        Dim searchItem As Object
        Dim myCollection As EA.Collection
        Dim NoElements As Integer
        Dim i As Integer
        Try
            ItemCollection.Clear()
            'Get rid of all the data that was previously in the grid to avoid duplication of data
            Rows.Clear()

            Select Case myDGTriplet.ElementType
                ' "EA Search" fills the grid from a named repository query and is skipped when the
                ' triplet has no search name. A repository exception also sets the controller's
                ' FG_EAExceptionFlag.
                Case "EA Search"
                    Try
                        If myDGTriplet.Stereotype <> "" Then
                            For Each searchItem In runSearch(myDGTriplet.Stereotype, myDGTriplet.MainStereotype)
                                ItemCollection.Add(searchItem)
                            Next
                        End If
                    Catch ex As EAException
                        PririLia.VELVIVANLogForm.reportException("EA exception" & ex.ToString)
                        FG_Controller.FG_EAExceptionFlag = True
                    Catch ex As Exception
                        PririLia.VELVIVANLogForm.reportException(ex.ToString)
                    End Try
                ' Attribute grids list every attribute of the panel element, with no type or
                ' stereotype filter.
                Case "Attribute"
                    If myPanel.Element IsNot Nothing Then
                        Dim myAttributeCollection As EA.Collection
                        Dim myAttribute As EA.Attribute
                        Dim NoOfAttributes As Integer
                        myAttributeCollection = myPanel.Element.Attributes
                        NoOfAttributes = myAttributeCollection.Count
                        For i = 0 To NoOfAttributes - 1
                            myAttribute = myAttributeCollection.GetAt(i)
                            ItemCollection.Add(myAttribute)
                        Next
                    End If
                Case Else
                    Dim myElement As EA.Element
                    ' For a package, the package is fetched again by GUID and its Elements
                    ' collection refreshed before reading. If the fetched package's GUID differs
                    ' from the panel element's GUID, the refresh stops with the grid empty.
                    If myPanel.Element.Type = "Package" Then
                        'Need to repopulate the package to ensure it is up to date
                        myPackage = FG_Panel.FG_PanelRepository.GetPackageByGuid(myPanel.Element.ElementGUID)
                        If myPackage IsNot Nothing Then
                            myPackage.Elements.Refresh()
                            If myPackage.PackageGUID = myPanel.Element.ElementGUID Then

                            Else
                                Exit Sub
                            End If
                        End If
                    End If

                    'Need to unpick the stereotype if it contains more than one value
                    Dim stereoArrayList As ArrayList
                    ' The stereotype text is split into a list so that a child matches any one of
                    ' several stereotypes.
                    stereoArrayList = TypeConversions.ConvertStereotypesInStringToArrayList(RequiredStereotype)
                    If myPackage IsNot Nothing Then
                        'need to account for a datagrid on a package too most likely containing items within it
                        'Need to check type of package and get it from package.
                        If RequiredElementType = "Package" Then
                            myCollection = myPackage.Packages
                            NoElements = myCollection.Count
                            For i = 0 To NoElements - 1
                                Dim myPackage1 As EA.Package
                                myPackage1 = myCollection.GetAt(i)
                                myElement = FG_Panel.FG_PanelRepository.GetElementByGuid(myPackage.PackageGUID)
                                If myElement.Type = RequiredElementType Then
                                    If stereoArrayList.Contains(myPackage1.StereotypeEx) Or RequiredStereotype = "<All>" Or stereoArrayList.Count = 0 Then
                                        ItemCollection.Add(myPackage1)
                                    End If
                                End If
                            Next i
                        Else
                            myCollection = myPackage.Elements
                            NoElements = myCollection.Count
                            For i = 0 To NoElements - 1
                                myElement = myCollection.GetAt(i)
                                If myElement.Type = RequiredElementType Then
                                    ' A child element needs the required Type plus a stereotype in
                                    ' the list, the "<All>" wildcard, or, when useMetaTypes is
                                    ' set, a MetaType in the list.
                                    If stereoArrayList.Contains(myElement.Stereotype) Or RequiredStereotype = "<All>" _
                                    Or (useMetaTypes And stereoArrayList.Contains(myElement.MetaType)) Then
                                        'Rather than using stereotype or metatype - have to check to see if either of these values match the required value
                                        ItemCollection.Add(myElement)
                                    End If
                                End If
                            Next i
                        End If
                    Else
                        'See if the element has got children of the required type
                        If myPanel.Element IsNot Nothing Then
                            myCollection = myPanel.Element.Elements
                            NoElements = myCollection.Count
                            For i = 0 To NoElements - 1
                                myElement = myCollection.GetAt(i)
                                If myElement.Type = RequiredElementType Then
                                    If stereoArrayList.Contains(myElement.Stereotype) Or RequiredStereotype = "<All>" _
                                    Or (useMetaTypes And stereoArrayList.Contains(myElement.MetaType)) Then
                                        ItemCollection.Add(myElement)
                                    End If
                                End If
                            Next i
                        Else
                            Exit Sub
                        End If
                    End If
            End Select
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("New datagrid getting data exception" _
                            , ex.ToString)
        End Try
        'Need to refresh the datagrid if something changes in EA
        Try
            If ItemCollection.Count > 0 Then
                Dim NoRows As Integer = ItemCollection.Count
                For i = 0 To NoRows - 1
                    Dim myItem As Object
                    myItem = ItemCollection.Item(i)
                    ' With Option Strict Off, ObjectType is read late-bound, and it picks the row
                    ' builder for each item. Method items and unknown types add no row.
                    Select Case myItem.ObjectType
                        Case EA.ObjectType.otElement
                            Dim DGelement As EA.Element
                            DGelement = myItem
                            Dim NewRowCol As Object()
                            NewRowCol = getElementColumnItems(DGelement)
                            If NewRowCol IsNot Nothing Then
                                Rows.Add(NewRowCol)
                            End If
                        Case EA.ObjectType.otPackage
                            Dim pPackage As EA.Package
                            pPackage = myItem
                            Dim NewRowCol As String()
                            NewRowCol = getPackageColumnItems(pPackage)
                            If NewRowCol IsNot Nothing Then
                                Rows.Add(NewRowCol)
                            End If
                        Case EA.ObjectType.otAttribute
                            Dim pAttribute As EA.Attribute
                            pAttribute = myItem
                            Dim NewRowCol As Object()
                            NewRowCol = getAttributeColumnItems(pAttribute)
                            If NewRowCol IsNot Nothing Then
                                Rows.Add(NewRowCol)
                            End If
                        Case EA.ObjectType.otMethod
                            'Not yet implemented
                        Case Else
                            'Shouldnt get here
                            'Shouldnt be adding anything in technically
                    End Select
                    'Now make each cell read only as we do not want the datagrid users to add values in here
                    For j = 0 To Rows.Count - 1
                        Rows(j).ReadOnly = True
                    Next
                Next
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        refreshingControlFlag = False
    End Sub

    ''' <summary>
    ''' Entry point used by the panel's save. A locked panel item is not saved. True is returned
    ''' whenever no exception escapes, whatever saveDatagridData returns.
    ''' </summary>
    Public Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Try
            If Not myPanel.LockedItem Then
                saveDatagridData()
            End If
            Return True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' First picks the rows worth saving, then creates or updates each one, applies pending locks
    ''' and reports rows that cannot be added to a search grid. Returns False only when an exception
    ''' escapes.
    ''' </summary>
    Public Function saveDatagridData() As Boolean
        'Basically look for any rows with values in the ElementID.  If it is zero or null then we need to create a new item. If it is anything else then we are updating and existing item.
        Try
            Dim cantAdd As New ArrayList
            Dim ColumnCount As Integer = Me.Columns.Count
            Dim myRow1 As DataGridViewRow
            Dim myRows As New Microsoft.VisualBasic.Collection
            myRows.Clear()
            For Each myRow1 In Rows
                Try
                    ' Cells are checked in column order and the first deciding cell settles the
                    ' row. A non-empty ID includes it. A non-empty text or combo value includes
                    ' it. A checkbox cell stops the check without including it. Empty or Nothing
                    ' values do not count, so the blank new-row placeholder is skipped.
                    For Each cellItem In myRow1.Cells
                        If cellItem.ColumnIndex = 0 Then
                            'If element ID has been set then we are in trouble
                            If cellItem.value IsNot Nothing Then
                                myRows.Add(myRow1)
                                Exit For
                            End If
                        ElseIf TypeOf cellItem Is DataGridViewTextBoxCell Then
                            If cellItem.value <> "" Then
                                myRows.Add(myRow1)
                                Exit For
                            End If
                        ElseIf TypeOf cellItem Is DataGridViewCheckBoxCell Then
                            Exit For
                        ElseIf TypeOf cellItem Is DataGridViewComboBoxCell Then
                            'This comes out as a default option - the datagrid needs to be set up top come up with a default option
                            If cellItem.value <> "" Then
                                myRows.Add(myRow1)
                                Exit For
                            End If
                        End If
                    Next
                Catch ex As Exception
                    'This catches null values or invalid rows
                    PririLia.VELVIVANLogForm.info("Test empty or invalid row in datagrid - exception type: " & ex.ToString)
                End Try
            Next

            For Each datagridRow As DataGridViewRow In myRows
                ' IDs are stored as text in loaded rows; with Option Strict Off this converts
                ' them, and Nothing becomes 0.
                Dim pItemID As Integer = datagridRow.Cells(0).Value
                'Look for invalid ItemIDs in the table
                If pItemID < 0 Then
                    PririLia.VELVIVANLogForm.info("Invalid Element ID = " & pItemID.ToString)
                    Continue For
                End If
                ' Search grids cannot create items, so the names of new rows are collected for one
                ' message instead.
                If (pItemID = 0) And (myDGTriplet.ElementType = "EA Search") Then
                    'we have a new row that should be added but is not allowed
                    For Each DGColumn As DataGridViewColumn In Me.Columns
                        Dim columnName As String = DGColumn.Name
                        If columnName = "element.Name" Or columnName = "attribute.Name" Then
                            Dim ItemName As String = datagridRow.Cells(DGColumn.Index).Value
                            ' This parses as (ItemName = "") = False, so only non-blank names are
                            ' reported.
                            If ItemName = "" = False Then
                                cantAdd.Add(ItemName)
                            End If
                        End If
                    Next
                Else
                    If pItemID = 0 Then
                        'Create a new item
                        CreateNewItem(pItemID, datagridRow.Index)
                    Else
                        'Update an existing item
                        updateExistingItem(pItemID, datagridRow.Index)
                    End If
                    ' Row Tag is set to True by checking a Locked checkbox. A Nothing Tag converts
                    ' to False, and the lock is written with Update only for rows that already had
                    ' a positive ID.
                    If datagridRow.Tag Then
                        If pItemID > 0 Then
                            Dim lockElement As Element = FG_Panel.FG_PanelRepository.GetElementByID(pItemID)
                            lockElement.Locked = True
                            lockElement.Update()
                        End If
                    End If
                End If
            Next
            If cantAdd.Count > 0 Then
                Dim message As String
                message = "Not possible to add new elements to datagrid produced by search results" _
                    & vbCrLf & "The following items have not been added:" & vbCrLf
                For Each itm As String In cantAdd
                    message = message & "* " & itm & vbCrLf
                Next
                MsgBox(message, , "Datagrid - unable to add new elements when search used to populate table")
            End If
            Return True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Creates the model item for a new row from its name column, either "element.Name" or
    ''' "attribute.Name", writing "UN-NAMED" into a blank name cell first. The kind of item follows
    ''' the triplet's ElementType. A type outside SupportedElementFormTypes creates nothing.
    ''' </summary>
    Private Sub CreateNewItem(ByVal pItemID As Integer, ByRef pCurrentRowIndex As Integer)
        'Version 2 - this is the new item creation code now item it is in a pSeparate procedure - much neater for functional testing
        Try
            Dim DGcolumnName As String
            Dim DGItem As String
            Dim DGpackageGuid As String
            For Each DGColumn As DataGridViewColumn In Me.Columns
                DGcolumnName = DGColumn.Name
                If DGcolumnName = "element.Name" Or DGcolumnName = "attribute.Name" Then
                    'final check to see if it is a valid row to add
                    DGItem = Me.Rows(pCurrentRowIndex).Cells(DGColumn.Index).Value
                    If DGItem = "" Then
                        DGItem = "UN-NAMED"
                        Me.Rows(pCurrentRowIndex).Cells(DGColumn.Index).Value = DGItem
                    End If
                    Dim myLink As DGDefinition = Nothing
                    Dim myTriplet As DGtriplets = Nothing
                    Dim DGMainStereotype As String = ""
                    Dim DGElementType As String = ""
                    myLink = myCD.DGDefinition
                    myTriplet = myLink.triplets(0)
                    If myTriplet IsNot Nothing Then
                        DGElementType = myTriplet.ElementType
                        DGMainStereotype = myTriplet.MainStereotype
                        If DGMainStereotype = "<All>" Then DGMainStereotype = ""
                    End If
                    DGpackageGuid = myPanel.Element.ElementGUID
                    ' No item is created unless the panel element's GUID passes
                    ' isValidObjectGUIDForThisModel. The skipped row is only noted in the log.
                    If isValidObjectGUIDForThisModel(FG_Panel.FG_PanelRepository, DGpackageGuid) = False Then
                        PririLia.VELVIVANLogForm.info("No GUID available to use to store the element so no element created for " & DGItem)
                        Exit Sub
                    End If
                    Select Case myDGTriplet.ElementType
                        Case "Package"
                            If Not CreateNewPackageItem(DGItem, DGElementType, DGMainStereotype, Me.Rows(pCurrentRowIndex)) Then
                                PririLia.VELVIVANLogForm.reportAppError("Failed to create element within package from Datagrid " & MyBase.Name & " package name " & DGItem)
                            End If
                        Case "Attribute"
                            If Not CreateNewAttributeItem(DGItem, DGElementType, DGMainStereotype, Me.Rows(pCurrentRowIndex)) Then
                                PririLia.VELVIVANLogForm.reportAppError("Failed to create attribute within the element in Datagrid " & MyBase.Name & " attribute name " & DGItem)
                            End If
                        Case Else
                            If ElementDefinitions.SupportedElementFormTypes.Contains(myDGTriplet.ElementType) Then
                                If Not CreateNewElementItem(DGItem, DGElementType, DGMainStereotype, Me.Rows(pCurrentRowIndex)) Then
                                    PririLia.VELVIVANLogForm.reportAppError("Failed to create element within element in Datagrid " & MyBase.Name & " Element name " & DGItem)
                                End If
                            End If
                    End Select
                End If
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an attribute to the panel element and copies the row into it. A parent that is neither
    ''' a Class nor an Enumeration is only logged, and creation still goes ahead. Returns False when
    ''' the first Update fails.
    ''' </summary>
    Private Function CreateNewAttributeItem(ByVal pItemName As String, ByVal pElementType As String, _
                                            ByVal pStereotype As String, ByRef pCurrentRow As DataGridViewRow) As Boolean
        Try
            'Loop through the columns and add the data into the element
            'Check that we are actually allowed to do this
            If Not (((myPanel.Element).Type = "Class") Or ((myPanel.Element).Type = "Enumeration")) Then
                PririLia.VELVIVANLogForm.info("Attempting to create an attribute for element of type " & (myPanel.Element).Type.ToString)
            End If

            Dim NewDGattribute As EA.Attribute
            'Need to check here to see if we can add to the current element
            NewDGattribute = (myPanel.Element).Attributes.AddNew(pItemName, pElementType)
            If Not NewDGattribute.Update Then
                Return False
            End If
            ' The new attribute's ID goes into column 0, so the next save updates it instead of
            ' creating it again.
            pCurrentRow.Cells(0).Value = NewDGattribute.AttributeID
            Dim DGName As String
            Dim DGValue As String
            ' Columns with the TV. prefix become attribute tagged values. Every other column,
            ' including "attribute.Name", is passed to setAttributeValue.
            For Each DGColumn As DataGridViewColumn In Me.Columns
                DGName = DGColumn.Name
                If DGName <> "element.Name" And DGName <> "elementID" Then
                    DGValue = pCurrentRow.Cells(DGColumn.Index).Value
                    If Strings.Left(DGColumn.Name, cTVLength) = "TV." Then
                        TaggedValueFunctions.setAttributeTaggedValue(FG_Panel.FG_PanelRepository, NewDGattribute, Strings.Right(DGColumn.Name, Len(DGColumn.Name) - cTVLength), DGValue, True)
                    Else
                        AttributeContent.setAttributeValue(FG_Panel.FG_PanelRepository, NewDGattribute, DGColumn.Name, DGValue)
                    End If

                End If
            Next
            Return True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Creates a child element under either the panel's package or the panel element. The
    ''' stereotype is set before the first Update, and the ID is written into the row. Returns False
    ''' when that Update fails.
    ''' </summary>
    Private Function CreateNewElementItem(ByVal pItemName As String, ByVal pElementType As String, _
                                                ByVal pStereotype As String, ByRef pCurrentRow As DataGridViewRow) As Boolean
        Try
            Dim NewDGpackage As Package = Nothing
            Dim NewDGelement As Element = Nothing
            'Need to check here to see if we can add to the current element
            If (myPanel.Element).Type = "Package" Then
                'Deal with the package !!!!
                NewDGpackage = FG_Panel.FG_PanelRepository.GetPackageByGuid((myPanel.Element).ElementGUID)
                NewDGelement = (NewDGpackage.Elements).AddNew(pItemName, pElementType)
                NewDGelement.Stereotype = pStereotype
                If Not NewDGelement.Update Then
                    Return False
                End If
                NewDGpackage.Update()
            Else
                NewDGelement = (myPanel.Element).Elements.AddNew(pItemName, pElementType)
                NewDGelement.Stereotype = pStereotype
                If Not NewDGelement.Update Then
                    Return False
                End If
            End If
            pCurrentRow.Cells(0).Value = NewDGelement.ElementID
            Dim DGName As String
            Dim DGValue As String
            For Each DGColumn As DataGridViewColumn In Me.Columns
                DGName = DGColumn.Name
                If DGName <> "element.Name" And DGName <> "elementID" Then
                    DGValue = pCurrentRow.Cells(DGColumn.Index).Value
                    ' "element." is eight characters; these columns map to element properties, and
                    ' a blank stereotype cell falls back to the triplet stereotype.
                    If Strings.Left(DGColumn.Name, 8) = "element." Then
                        If DGName = "element.Stereotype" Then
                            If DGValue = "" Then DGValue = pStereotype
                        End If
                        setElementValue(FG_Panel.FG_PanelRepository, NewDGelement, DGColumn.Name, DGValue)
                    ElseIf Strings.Left(DGColumn.Name, cTVLength) = "TV." Then
                        'Do somethign with tagged values
                        setElementTaggedValue(FG_Panel.FG_PanelRepository _
                                              , NewDGelement _
                                              , Strings.Right(DGColumn.Name, Len(DGColumn.Name) - cTVLength) _
                                              , DGValue _
                                              , True)
                    End If
                End If
            Next
            ' Refreshes the new element and its parent's Elements collection, which is the
            ' collection refreshControl reads its children from.
            If (myPanel.Element).Type = "Package" Then
                If NewDGelement IsNot Nothing Then NewDGelement.Refresh()
                If NewDGpackage IsNot Nothing Then NewDGpackage.Elements.Refresh()
            Else
                If NewDGelement IsNot Nothing Then
                    NewDGelement.Refresh()
                    myPanel.Element.Elements.Refresh()

                End If
            End If

            Return True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Creates a sub-package under the panel's package. The stereotype is then set on the package's
    ''' element, and that element's ID goes into the row. Either Update failing returns False before
    ''' any column is copied.
    ''' </summary>
    Private Function CreateNewPackageItem(ByVal pItemName As String, ByVal pElementType As String, _
                                            ByVal pStereotype As String, ByRef pCurrentRow As DataGridViewRow) As Boolean
        Try
            'Need to check here to see if we can add to the current package
            Dim ParentPackage As Package = FG_Panel.FG_PanelRepository.GetPackageByGuid((myPanel.Element).ElementGUID)
            Dim NewDGpackage As Package = ParentPackage.Packages.AddNew(pItemName, pElementType)
            If Not NewDGpackage.Update Then
                Return False
            End If
            Dim NewDGelement As Element = NewDGpackage.Element
            NewDGelement.Stereotype = pStereotype
            If Not NewDGelement.Update Then
                Return False
            End If
            FG_Panel.FG_PanelRepository.AdviseElementChange(NewDGelement.ElementID)
            pCurrentRow.Cells(0).Value = NewDGelement.ElementID
            Dim DGName As String
            Dim DGValue As String
            For Each DGColumn As DataGridViewColumn In Me.Columns
                DGName = DGColumn.Name
                If DGName <> "element.Name" And DGName <> "elementID" Then
                    DGValue = pCurrentRow.Cells(DGColumn.Index).Value
                    If Strings.Left(DGColumn.Name, 8) = "element." Then
                        If DGName = "element.Stereotype" Then
                            If DGValue = "" Then DGValue = pStereotype
                        End If
                        setElementValue(FG_Panel.FG_PanelRepository, NewDGelement, DGColumn.Name, DGValue)
                    ElseIf Strings.Left(DGColumn.Name, cTVLength) = "TV." Then
                        'Do somethign with tagged values
                        setElementTaggedValue(FG_Panel.FG_PanelRepository, NewDGelement, Strings.Right(DGColumn.Name, Len(DGColumn.Name) - cTVLength), DGValue, True)
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Chooses the update path from the triplet's ElementType. A Locked element is skipped
    ''' entirely, so none of its cells are written. Attributes have no lock check, and element types
    ''' outside SupportedElementFormTypes are not updated.
    ''' </summary>
    Private Sub updateExistingItem(ByVal pItemID As Integer, ByVal pCurrentRowIndex As Integer)
        Try
            Select Case myDGTriplet.ElementType
                Case "Package"
                    'Repeat as above - peform the setting of the value on the associated element
                    Dim DGelement As Element = FG_Panel.FG_PanelRepository.GetElementByID(pItemID)
                    If DGelement.Locked Then Exit Sub
                    If Not updateExistingElementItem(DGelement, Me.Rows(pCurrentRowIndex)) Then
                        PririLia.VELVIVANLogForm.reportAppError("Failed to create element within package from Datagrid " & MyBase.Name & " package name " & DGelement.Name)
                    End If
                Case "Attribute"
                    'Repeat as above - peform the setting of the value on the associated element - or parent objects attributes
                    Dim DGattribute As EA.Attribute = FG_Panel.FG_PanelRepository.GetAttributeByID(pItemID)
                    If Not updateExistingAttributeItem(DGattribute, Me.Rows(pCurrentRowIndex)) Then
                        PririLia.VELVIVANLogForm.reportAppError("Failed to create attribute within the element in Datagrid " & MyBase.Name & " attribute name " & DGattribute.Name)
                    End If
                Case Else

                    If ElementDefinitions.SupportedElementFormTypes.Contains(myDGTriplet.ElementType) Then
                        'Repeat as above - peform the setting of the value on the associated element
                        Dim DGelement As Element = FG_Panel.FG_PanelRepository.GetElementByID(pItemID)
                        If DGelement.Locked Then Exit Sub
                        If Not updateExistingElementItem(DGelement, Me.Rows(pCurrentRowIndex)) Then
                            PririLia.VELVIVANLogForm.reportAppError("Failed to create element within element in Datagrid " & MyBase.Name & " Element name " & DGelement.Name)
                        End If
                    End If
            End Select

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Writes each editable grid column back to the element. Read-only columns are never saved,
    ''' names starting "element." go to setElementValue, names with the TV. prefix go to tagged
    ''' values, and any other name is ignored. It has no As clause, so it returns the Boolean boxed
    ''' as Object.
    ''' </summary>
    Private Function updateExistingElementItem(ByVal pElement As Element, ByVal pCurrentRow As DataGridViewRow)
        Try
            Dim DGIdFlag As Boolean
            Dim DGName As String
            Dim DGValue As String
            Dim DGColumnValue As String
            For colIndex = 1 To Me.Columns.Count - 1
                If Me.Columns(colIndex).ReadOnly Then Continue For
                DGValue = pCurrentRow.Cells(colIndex).Value
                'Need to decide if we are updating an element, a tagged value or a attribute and write the value into it
                DGName = Me.Columns(colIndex).Name
                DGIdFlag = False
                DGColumnValue = Me.Columns(colIndex).CellType.Name
                If DGColumnValue = "DataGridViewCheckBoxCell" Then DGIdFlag = True
                If Strings.Left(DGName, 8) = "element." Then
                    setElementValue(FG_Panel.FG_PanelRepository, pElement, DGName, DGValue)
                ElseIf Strings.Left(DGName, cTVLength) = "TV." Then
                    DGName = Strings.Right(DGName, DGName.Length - cTVLength)
                    setElementTaggedValue(FG_Panel.FG_PanelRepository, pElement, DGName, DGValue, True)
                End If
            Next
            Return True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Same loop as updateExistingElementItem, but any column whose name starts with the nine
    ''' characters "attribute" goes to setAttributeValue, and TV. columns become attribute tagged
    ''' values.
    ''' </summary>
    Private Function updateExistingAttributeItem(ByVal pAttribute As EA.Attribute, ByVal pCurrentRow As DataGridViewRow)
        Try
            Dim DGIdFlag As Boolean
            Dim DGName As String
            Dim DGValue As String
            Dim DGColumnValue As String
            For colIndex = 1 To Me.Columns.Count - 1
                If Me.Columns(colIndex).ReadOnly Then Continue For
                DGValue = pCurrentRow.Cells(colIndex).Value
                'Need to decide if we are updating an element, a tagged value or a attribute and write the value into it
                DGName = Me.Columns(colIndex).Name
                DGIdFlag = False
                DGColumnValue = Me.Columns(colIndex).CellType.Name
                If DGColumnValue = "DataGridViewCheckBoxCell" Then DGIdFlag = True
                If Strings.Left(DGName, 9) = "attribute" Then
                    AttributeContent.setAttributeValue(FG_Panel.FG_PanelRepository, pAttribute, DGName, DGValue)
                ElseIf Strings.Left(DGName, cTVLength) = "TV." Then
                    DGName = Strings.Right(DGName, DGName.Length - cTVLength)
                    TaggedValueFunctions.setAttributeTaggedValue(FG_Panel.FG_PanelRepository, pAttribute, DGName, DGValue, True)
                End If
            Next
            Return True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function
End Class
