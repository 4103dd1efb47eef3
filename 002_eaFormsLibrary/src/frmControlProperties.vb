' Shows the controls of one form definition in a list view and lets the user edit, save and
' reorder them. Load builds the columns and fills one row per entry of _FD.Controls, in list
' order. Double-clicking a row wraps that control definition in a type-specific CSD object and
' puts it in the property grid. It also rebuilds the shared ContentSources list. Save writes the
' wrapper's result back into _FD.Controls. The up and down buttons move a row and the matching
' definition together, so both lists keep the same order.
Imports EA
Imports PririLia.VELVIVANLogForm

Friend Class frmControlProperties
    Private _FD As FormDefinition
    Private _Repository As EA.Repository
    Private _FormNames As ArrayList = Nothing
    Private _FS As FS_FormStore = Nothing
    Private sortColumn As Integer = -1
    Private lastSortOrder As Integer = 0
    Private sorting As Boolean = False
    Private cdObject As CSD

    ''' <summary>
    ''' Column widths count twelfths of the list view width, so a zero makes the column zero pixels
    ''' wide.
    ''' </summary>
    Const AFWidth As Integer = 4
    Const ETWidth As Integer = 4
    Const SWidth As Integer = 4
    Const FNWidth As Integer = 0
    Const LMWidth As Integer = 0
    Const DIDwidth As Integer = 0

    ''' <summary>
    ''' Shared across every instance of this form and rebuilt on each row double-click, so whatever
    ''' reads it sees the content sources of the control opened last.
    ''' </summary>
    Friend Shared ContentSources As New ArrayList

    Public Sub New(ByRef pRepository As EA.Repository, ByRef pFD As FormDefinition, ByVal pFormStore As FS_FormStore)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        _FD = pFD
        _Repository = pRepository
        ' The form names are taken once here and passed on to the edit dialog in editCd, so names
        ' added to the store later are not seen by this form.
        _FormNames = pFormStore.getListOfFDs
        _FS = pFormStore
    End Sub

    Private Sub frmControlProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Columns have to exist before refreshlist adds rows with three subitems.
        init_lv(Me.lvForms)

        refreshlist()

        ' Only the grid's child controls present at load time get the double-click handler.
        For Each c As Control In pgControl.Controls
            AddHandler c.DoubleClick, AddressOf pgControl_MouseDoubleClick
        Next
       
    End Sub

    Private Sub btSaveControlCD_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btSaveControlCD.Click
        Try
          
            ' cdObject is only set by a row double-click, so saving before any row was opened
            ' throws here and goes to the Catch.
            Dim pCD As eaFormsLibrary.ControlDefinition = cdObject.save

            ' A Nothing result leaves _FD unchanged.
            If Not pCD Is Nothing Then

                'Update the FD record

                For Each c As eaFormsLibrary.ControlDefinition In _FD.Controls
                    ' The entry is matched by ControlID and replaced at the same position, so the
                    ' order set with the up and down buttons is kept.
                    If c.ControlID = pCD.ControlID Then
                        Dim i As Integer = _FD.Controls.IndexOf(pCD)
                        _FD.Controls.RemoveAt(i)
                        _FD.Controls.Insert(i, pCD)
                        Exit For
                    End If
                Next
               
            End If
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try

    End Sub

    Private Sub pgControl_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles pgControl.PropertyValueChanged

        Try
            Dim o As PropertyGrid
            o = s
            If TypeOf o.SelectedObject Is CSD_ComboBox Then
            End If
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub
    Private Sub pgControl_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles pgControl.Click
        Try
            Dim o As PropertyGrid
            o = sender
            If TypeOf o.SelectedObject Is CSD_ComboBox Then

            ElseIf TypeOf o.SelectedObject Is CSD_Label Then

            End If
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub pgControl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pgControl.MouseClick
        Try


        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub pgControl_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try

            Dim an As Object = sender
            Dim GSs As Object
            Dim o As Control
            Dim lastCo As Object
            Dim foundCo As Object

            'Step round the controls in the PropertyGrid and find double-clicked control using the x-coord
            For Each o In pgControl.Controls
                If o.Location.X = e.X Then
                    foundCo = o
                End If
                lastCo = o
            Next

            'Get a reference to the object the grid shows
            Dim gridSE As Control.ControlCollection = pgControl.Controls
            Dim SE As I_CSD = TryCast(pgControl.SelectedObject, I_CSD)

            GSs = SE

        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub frmControlProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Try
            Dim Name As String = sender.Items(sender.selectedindices.item(0)).subitems.item(1).text
            Dim selCD As ControlDefinition = Nothing

            For Each c As ControlDefinition In _FD.Controls
                If c.Name = Name Then
                    selCD = c
                    Exit For
                End If
            Next
            pgControl.SelectedObject = selCD

        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub init_lv(ByVal plv As ListView)

        Dim lvi As Object
        Dim lvidth As Integer
        Try
            'initialise listview
            plv.Columns.Clear()
            plv.Items.Clear()
            plv.Visible = True
            plv.View = View.Details
            plv.GridLines = True
            'determine width
            lvidth = plv.Width
            ' VB's / gives a Double, and assigning it to an Integer rounds it. For example, a
            ' width of 605 gives 50.42, which rounds to 50.
            lvidth = lvidth / 12
            'Add Columns ...need to determine a width - use 26 line of code and take DGV.width/26 to get appropriate mutiple
            lvi = plv.Columns.Add("ID")
            ' DIDwidth is 0, so the ID column is zero pixels wide. Its text is still read back by
            ' lvforms_DoubleClick.
            lvi.Width = lvidth * DIDwidth

            lvi = plv.Columns.Add("Control Type")
            ' With a 600-pixel list each of the three visible columns gets 50 * 4 = 200, which
            ' fills the twelve twelfths.
            lvi.Width = lvidth * ETWidth
            lvi = plv.Columns.Add("Name")
            lvi.Width = lvidth * ETWidth
            lvi = plv.Columns.Add("Value")
            lvi.Width = lvidth * ETWidth

        Catch ex As Exception
            reportException("afrmFormDefinition - initialise list exception ", ex.ToString)
        End Try

    End Sub

    Private Sub refreshlist()
        Try
            Me.lvForms.Items.Clear()
            For Each CD As ControlDefinition In _FD.Controls
                ' The ControlID goes in the first column because lvforms_DoubleClick looks the
                ' definition up by that text. Rows are added in _FD.Controls order, and the up and
                ' down buttons rely on that index match.
                With lvForms.Items.Add(CD.ControlID)
                    .SubItems.Add(CD.ControlType)
                    .SubItems.Add(CD.Name)
                    .SubItems.Add(CD.Value)
                End With

            Next
            ' The count is converted to text implicitly.
            tbNumberOfControls.Text = _FD.Controls.Count
        Catch ex As Exception
            reportException("afrmFormDefinition - refresh list exception", ex.ToString)
        End Try

    End Sub
    Private Sub lvforms_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvForms.DoubleClick
        Try
            ' With no selected row, item(0) throws and the Catch reports it.
            Dim ControlID As String = sender.Items(sender.selectedindices.item(0)).subitems.item(0).text

            Dim selCD As ControlDefinition = Nothing
            For Each c As ControlDefinition In _FD.Controls
                If c.ControlID = ControlID Then
                    selCD = c
                    Exit For
                End If
            Next

            ' The base CSD wrapper stays in place for types with no case below, such as link
            ' labels, check boxes, buttons, rich text boxes and list views.
            cdObject = New CSD(selCD)
            Select Case selCD.ControlType
                Case "eaformsdatagrid"
                    cdObject = New CSD_DataGrid(selCD, _FD)
                Case "eaformslabel"
                    cdObject = New CSD_Label(selCD)
                Case "eaformslinklabel", "eaformscheckbox", "eaformsbutton"
                    'Not yet available
                Case "eaformstextbox"
                    cdObject = New CSD_TextBox(selCD, _FD)
                Case "eaformsrichtextbox"
                    'Not yet available
                Case "eaformscombobox"
                    ' The combo's list source is set on listOfComboItems before the combo wrapper
                    ' is built.
                    listOfComboItems.ComboListSources = selCD.ComboListSource
                    cdObject = New CSD_ComboBox(selCD, _FD)
                Case "eaformslistview"
                    'Not yet available
                Case "eaformsrelatedelement"
                    cdObject = New CSD_RelatedElement(selCD, _FD)
            End Select
            ' Starts from the sources for this form's EA item and element type, then adds each
            ' tagged value name with a "TV." prefix.
            ContentSources = EAItemDataSources.getContentSourcesForEAItem(_FD.EAFormType, _FD.ElementType)

            For Each TVName As String In TaggedValues.getListOfTaggedValuesForElement(_Repository, _FD.ElementType, "")
                ContentSources.Add("TV." & TVName)
            Next

            ' The grid shows the wrapper, not the ControlDefinition itself, so edits reach the
            ' definition only through the wrapper's save.
            Me.pgControl.SelectedObject = cdObject
        Catch ex As Exception
            reportException("afrmFormDefinition - double click listview item exception ", ex.ToString)
        End Try

    End Sub
    Private Function editCd(ByRef pCD As ControlDefinition) As Boolean
        Try
            ' Opens modally and disposes the dialog afterwards. It returns True whether or not the
            ' user changed anything, and False only if an exception was reported.
            Dim f As New frmEditControlDefinition(_Repository, pCD, _FD, _FormNames)
            f.ShowDialog()
            f.Dispose()
            Return True
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
        Return False
    End Function

    Private Sub lvforms_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvForms.SizeChanged
        Try
            ' The handler acts only when the sender's runtime type name is exactly ListView.
            If sender.GetType.Name = "ListView" Then
                Dim lv As ListView = sender
                Dim lvWidth = sender.width
                Dim lvidth As Integer = sender.Width
                lvidth = lvidth / 12
                Dim lc As Integer = lv.Columns.Count

                ' The check guards against resize events fired before init_lv has added the
                ' columns. Column 3 is then set as well, which assumes the four columns init_lv
                ' creates.
                If lc < 3 Then
                    Exit Sub
                End If

                ' The same width rule as init_lv is applied, so the proportions hold after a
                ' resize.
                lv.Columns(0).Width = lvidth * DIDwidth
                lv.Columns(1).Width = lvidth * ETWidth
                lv.Columns(2).Width = lvidth * ETWidth
                lv.Columns(3).Width = lvidth * ETWidth
            End If
        Catch ex As Exception
            reportException("Edit form - list of controls Listview SizeChanged", ex.ToString)
        End Try
    End Sub

    Private Sub btlvUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btlvUp.Click
        Try
            Dim index As Integer
            Dim lvsi As ListViewItem
            ' SelectedItems(0) throws when nothing is selected, and the Catch reports it.
            lvsi = lvForms.SelectedItems(0)
            index = lvsi.Index()
            ' The first row cannot move up, so index 0 is left alone.
            If index > 0 Then
                lvForms.Items.RemoveAt(index)
                ' For example, a row at index 2 is removed and reinserted at 1, and definition 2
                ' is moved to 1 in the same way.
                lvForms.Items.Insert(index - 1, lvsi)
                Dim cd As eaFormsLibrary.ControlDefinition = CType(_FD.Controls.Item(index), eaFormsLibrary.ControlDefinition)
                _FD.Controls.RemoveAt(index)
                _FD.Controls.Insert(index - 1, cd)
            End If
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try

    End Sub

    Private Sub btlvDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btlvDown.Click
        Try
            Dim index As Integer
            Dim lvsi As ListViewItem
            lvsi = lvForms.SelectedItems(0)
            index = lvsi.Index()
            ' The last row, at Count - 1, cannot move down.
            If index < lvForms.Items.Count - 1 Then
                lvForms.Items.RemoveAt(index)
                lvForms.Items.Insert(index + 1, lvsi)
                ' The definition at the same index is moved, which keeps _FD.Controls in step with
                ' the rows filled by refreshlist.
                Dim cd As eaFormsLibrary.ControlDefinition = CType(_FD.Controls.Item(index), eaFormsLibrary.ControlDefinition)
                _FD.Controls.RemoveAt(index)
                _FD.Controls.Insert(index + 1, cd)
            End If
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try

    End Sub

End Class
