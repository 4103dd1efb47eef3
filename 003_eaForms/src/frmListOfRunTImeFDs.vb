' Shows the contents of the shared run-time form definition store as a three-column list and lets
' the user choose, save and reload the file that fills it. On load, the saved filename setting is
' displayed, or a default in My Documents is substituted and saved, and then the list is built
' from whatever the store already holds. Refreshlist rebuilds the columns through init_lv and adds
' one row per definition. Both button handlers load the store from the saved filename setting and
' call Refreshlist only when loading returns a non-empty status. Column clicks sort by the clicked
' column, and resizing spreads the column widths again.
Imports PririLia
Imports VelriNex
Imports eaFormsLibrary
Imports eaFormsManager
Imports RalnoRo.LicenceFunctions


Friend Class frmListOfRunTImeFDs
    ''' <summary>
    ''' Holds the index of the last clicked column; -1 matches no real column, so the first click on
    ''' any column always starts an ascending sort.
    ''' </summary>
    Private sortColumn As Integer = -1

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub frmListOfRTFDs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            tbUserRTFilename.Text = My.MySettings.Default.RunTimeFDFilename
            ' With no saved filename, the default path is shown, the label marks it as the
            ' default, and it is saved so the load button and later sessions use the same file.
            If tbUserRTFilename.Text = "" Then
                tbUserRTFilename.Text = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\eaFormsRTFormDefinitions.xml"
                lbDefaultRTFDFilename.Visible = True
                My.Settings.RunTimeFDFilename = tbUserRTFilename.Text
                My.Settings.Save()
            End If
            ' The store is not read from disk here, so the list is empty until a load button has
            ' filled the store.
            Refreshlist()

        Catch ex As Exception
            ' Any failure is logged and the form stays open with whatever the list already shows.
            VELVIVANLogForm.reportException("List of RT Form Definitions exception", ex.ToString)
        End Try

    End Sub

    Sub init_lv(ByVal plv As ListView)
        'Do the setup for the listview 
        Try
            plv.Columns.Clear()
            plv.Items.Clear()
            plv.Visible = True
            plv.View = View.Details
            plv.GridLines = True

            Dim Column As ColumnHeader
            ' The width is split into 11 units shared 4, 4 and 3; for a 550 pixel list the unit is
            ' 50 and the columns are 200, 200 and 150 wide.
            Dim CW As Integer = Convert.ToInt32(plv.Width / 11)

            Column = plv.Columns.Add("Form Name")
            Column.Width = CW * 4

            Column = plv.Columns.Add("Element Type")
            Column.Width = CW * 4

            Column = plv.Columns.Add("Stereotypes")
            Column.Width = CW * 3

        Catch ex As Exception
            VELVIVANLogForm.reportException("Manage form definitions - List profiles exception ", ex.ToString)
        End Try
    End Sub

    Private Sub Refreshlist(Optional ByVal DID As Integer = 0)
        Dim lvRow As ListViewItem
        Dim fd As FormDefinition

        Try
            init_lv(lvFDs)
            ' Each definition adds exactly three cells, so that sorting by any column finds a
            ' subitem on every row.
            For Each fd In eaFormsTopLevelSharedData.RTFormStore.FDs()
                lvRow = lvFDs.Items.Add(fd.Name)
                ' Definitions with no MDG or with the core elements MDG show their element type
                ' and stereotypes, and an empty stereotype string is shown as "<All>". Any other
                ' MDG puts "MDG::stereotype" in the Element Type column and leaves Stereotypes
                ' empty.
                If fd.MDG = "" Or fd.MDG = "EA Core Elements" Then
                    lvRow.SubItems.Add(fd.ElementType)
                    If TypeConversions.ConvertArrayOfStereotypesIntoString(fd.Stereotypes) = "" Then
                        lvRow.SubItems.Add("<All>")
                    Else
                        lvRow.SubItems.Add(TypeConversions.ConvertArrayOfStereotypesIntoString(fd.Stereotypes))
                    End If
                Else
                    lvRow.SubItems.Add(fd.MDG + "::" + fd.MDGStereotype)
                    lvRow.SubItems.Add("")
                End If
            Next

        Catch ex As Exception
            VELVIVANLogForm.reportException("List RT Form definitions - refresh definition list exception", ex.ToString)
        End Try
    End Sub

    Private Sub lvFDs_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles lvFDs.ColumnClick

        Try
            ' Clicking a different column restarts at ascending order, while clicking the same
            ' column again flips between ascending and descending.
            If e.Column <> sortColumn Then
                ' Set the sort column To the New column.
                sortColumn = e.Column
                ' Set the sort order To ascending by Default.
                lvFDs.Sorting = SortOrder.Ascending
            Else
                ' Determine what the last sort order was And change it.
                If lvFDs.Sorting = SortOrder.Ascending Then
                    lvFDs.Sorting = SortOrder.Descending
                Else
                    lvFDs.Sorting = SortOrder.Ascending
                End If
            End If

            ' Call the sort method To manually sort.
            lvFDs.Sort()

            ' Set the ListViewItemSorter property To a New ListViewItemComparer
            ' Object. Setting this property immediately sorts the 
            ' ListView using the ListViewItemComparer object.
            lvFDs.ListViewItemSorter = New ListViewItemComparer(e.Column, lvFDs.Sorting)
        Catch ex As Exception
            VELVIVANLogForm.reportException("Manage form definitions  - Listview sort exception", ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Widths are recalculated only when the list has rows and at least three columns. This uses 12
    ''' equal units, 4 per column, so a 600 pixel list gives three 200 pixel columns, unlike the
    ''' 4/4/3 split in init_lv.
    ''' </summary>
    Private Sub lvFormDefinitions_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvFDs.SizeChanged
        Dim lv As ListView

        Try
            ' The exact type name is compared, so a control derived from ListView would not be
            ' resized.
            If sender.GetType().Name = "ListView" Then
                lv = CType(sender, ListView)
                If lv.Items.Count > 0 Then
                    Dim TW As Integer = lv.Width
                    Dim CW As Integer = lv.Width
                    CW = Convert.ToInt32(CW / 12)
                    If lv.Columns.Count >= 3 Then
                        lv.Columns(0).Width = CW * 4
                        lv.Columns(1).Width = CW * 4
                        lv.Columns(2).Width = CW * 4
                    End If

                End If
            End If

        Catch IE As InvalidCastException
            VELVIVANLogForm.reportException(IE.ToString(), "")
        Catch ex As Exception
            VELVIVANLogForm.reportException("List of form definitions - SizeChanged exception", ex.ToString)
        End Try
    End Sub

    Private Sub btLoadUserRTFDFilename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLoadUserRTFDFilename.Click
        Try

            ' An empty project GUID is taken to mean no project is open, and nothing is loaded.
            If getCurrentEARepository.ProjectGUID = "" Then
                VELVIVANMsgBox.say("You need to have a project open before loading forms", MsgBoxStyle.OkOnly, MsgBoxStyle.Information, "")
                Exit Sub
            End If

            ' load the run time repository from the nominated file
            ' loads in the current users form library
            If FileFunctions.VELVIVAN_CheckFileExists(My.MySettings.Default.RunTimeFDFilename) Then
                ' Loads from the saved setting rather than from the text box. Unlike
                ' btSetRTFDFilename, this handler does not call clear before loading. A non-empty
                ' status is treated as success.
                Dim status As String = eaFormsTopLevelSharedData.RTFormStore.LoadFDs(My.MySettings.Default.RunTimeFDFilename, False, "Load Run Time Form Definitions File", True)

                If status <> "" Then
                    Refreshlist()
                Else
                    VELVIVANLogForm.info("Failed to open run time FD file", VELVIVANLogForm.VELVIVANLogLevel.Normal, "")
                End If
            Else
                VELVIVANMsgBox.say("File: " + My.MySettings.Default.RunTimeFDFilename + " does not exist - please set a suitable file and try again", MsgBoxStyle.OkOnly, MsgBoxStyle.Information, "")
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("List of form definitions - btLoadUserRTFDFilename exception", ex.ToString)
        End Try
    End Sub

    Private Sub btSetRTFDFilename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSetRTFDFilename.Click

        Try

            Dim open As New OpenFileDialog()

            open.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            ' In partial mode only .eafd files are offered. Otherwise XML files come first, so
            ' they are the initial filter.
            If eaFormsTopLevelSharedData.myLicence.LicenceOperatingMode = eaFormsOperatingMode.eaFormsPartialMode Then
                open.Filter = "efd Files (*.eafd)|*.eafd||"
                open.DefaultExt = ".eafd"
            Else
                open.Filter = "XML Files (*.xml)|*.xml|efd Files (*.eafd)|*.eafd|All Files (*.*)|*.*||"
                open.DefaultExt = ".xml"
            End If
            open.FilterIndex = 1
            If eaFormsTopLevelSharedData.myLicence.LicenceOperatingMode = eaFormsOperatingMode.eaFormsFullMode Then
                open.FilterIndex = 1
            End If
            open.RestoreDirectory = True
            open.Title = "Set Run Time Form Definitions library file"
            ' The dialog opens on the current file, and CheckFileExists below stops it from
            ' returning a path that does not exist.
            open.FileName = My.MySettings.Default.RunTimeFDFilename
            open.AddExtension = True
            open.CheckFileExists = True
            open.ValidateNames = True
            open.AutoUpgradeEnabled = False

            ' A cancelled dialog leaves the setting and the run time store unchanged.
            If open.ShowDialog() <> DialogResult.OK Then
                open.Dispose()
                Exit Sub
            End If

            ' The setting is saved before loading, so the new file is kept even when loading
            ' fails. The store is cleared first, so the list then reflects only this file.
            If FileFunctions.VELVIVAN_CheckFileExists(open.FileName) Then
                tbUserRTFilename.Text = open.FileName
                My.Settings.RunTimeFDFilename = open.FileName
                My.Settings.Save()
                ' reset the RT repository
                eaFormsTopLevelSharedData.RTFormStore.clear()
                Dim status As String = eaFormsTopLevelSharedData.RTFormStore.LoadFDs(My.MySettings.Default.RunTimeFDFilename, False, "Load Run Time Form Definitions File", True)
                If status <> "" Then
                    Refreshlist()
                Else
                    VELVIVANLogForm.info("Failed to open run time FD file", VELVIVANLogForm.VELVIVANLogLevel.Normal, "")
                End If
            Else
                ' The setting is left unchanged here, so later loads still use the previous file.
                tbUserRTFilename.Text = "File does not exist - please select a suitable file"
            End If

            ' Once the dialog has returned a filename, the default-file label is hidden.
            If open.FileName <> "" Then
                lbDefaultRTFDFilename.Visible = False
            End If
            open.Dispose()

        Catch ex As Exception
            VELVIVANLogForm.reportException("List of form definitions - btSetRTFDFilename exception", ex.ToString)
        End Try
    End Sub
End Class
