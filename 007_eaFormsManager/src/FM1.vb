Imports EA
Imports PririLia.VELVIVANLogForm
Imports eaFormsLibrary
Imports RalnoRo
Imports VelriNex

''' <summary>
''' The "eaForms design library" add-in window. It lists the form definitions of the designer file
''' and opens the designer dialogs on the selected one. FB_Controller creates it through
''' Repository.AddWindow from its full name, only in developing mode.
''' </summary>
Public Class FM1
    Private _Repository As Repository
    Private _Settings As FB_Settings
    Friend FormStore As FS_FormStore
    Private _Designer As FB_Form

    Friend Event RefreshRTFileName(ByVal pFilename As String)
    Friend Event RefreshDesignerFileName(ByVal pFilename As String)

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The store is built and filled from the designer file on the first call only; later calls
    ''' keep the definitions being edited. pLicence is not read: FB_Controller makes this window
    ''' only in developing mode.
    ''' </summary>
    Friend Sub setupInfo(ByVal pRepository As Repository, ByVal pSettings As FB_Settings, ByVal pLicence As LicenceFunctions)
        Try
            _Repository = pRepository
            If FormStore Is Nothing Then
                ' The design library holds the designer's own definitions, so it loads them
                ' without run-time validation.
                FormStore = New FS_FormStore(LicenceFunctions.operatingmode.eaFormFull, pSettings.RTPWs, pRepository)
                updatesettings(pSettings)
                If FileFunctions.VELVIVAN_CheckFileExists(pSettings.DesignerFDFilename) Then
                    FormStore.LoadFDs(pSettings.DesignerFDFilename)
                End If
            Else
                updatesettings(pSettings)
            End If
        Catch ex As Exception
            reportException("Manage form definitions - setup exception", ex.ToString)
        End Try
    End Sub

    Friend Sub updatesettings(ByVal pSettings As FB_Settings)
        _Settings = pSettings
        FB_Form.updateSettings(pSettings)
        If FormStore Is Nothing Then Exit Sub
        ' Exports are keyed with the first run-time password, which run-time stores holding it
        ' accept.
        FormStore.RTPassword = If(pSettings.RTPWs IsNot Nothing AndAlso pSettings.RTPWs.Count > 0, pSettings.RTPWs(0), "")
        FormStore.DefaultVBScript = My.Settings.DefaultVBScript
        FormStore.DefaultJScript = My.Settings.DefaultJScript
    End Sub

    Friend Sub InitAndRefreshList(ByVal pSessionID As Integer)
        lvFDs.Columns.Clear()
        Refreshlist(pSessionID)
    End Sub

    ''' <summary>
    ''' Rebuilds the rows and selects the definition with the given session ID (0 selects none).
    ''' </summary>
    Friend Sub Refreshlist(ByVal pSessionID As Integer)
        Try
            If lvFDs.Columns.Count = 0 Then
                Dim cw As Integer = lvFDs.Width \ 12
                lvFDs.Columns.Add("Form Name", If(My.Settings.FM_Col0 > 0, My.Settings.FM_Col0, cw * 4))
                lvFDs.Columns.Add("Element Type", If(My.Settings.FM_Col1 > 0, My.Settings.FM_Col1, cw * 3))
                lvFDs.Columns.Add("Stereotypes", If(My.Settings.FM_Col2 > 0, My.Settings.FM_Col2, cw * 3))
                lvFDs.Columns.Add("Active", cw * 2)
            End If
            lvFDs.Items.Clear()
            If FormStore Is Nothing Then Exit Sub
            For Each fd As FormDefinition In FormStore.FDs()
                Dim lvRow As ListViewItem = lvFDs.Items.Add(fd.Name)
                lvRow.Tag = fd.sessionID
                If fd.MDG = "" Or fd.MDG = "EA Core Elements" Then
                    lvRow.SubItems.Add(fd.ElementType)
                    Dim st As String = TypeConversions.ConvertArrayOfStereotypesIntoString(fd.Stereotypes)
                    lvRow.SubItems.Add(If(st = "", "<All>", st))
                Else
                    lvRow.SubItems.Add(fd.MDG + "::" + fd.MDGStereotype)
                    lvRow.SubItems.Add("")
                End If
                lvRow.SubItems.Add(If(fd.isActive, "Yes", "No"))
                lvRow.Selected = (fd.sessionID = pSessionID)
            Next
        Catch ex As Exception
            reportException("Manage form definitions - refresh definition list exception", ex.ToString)
        End Try
    End Sub

    Friend Sub enableFormButtons()
        setButtons(True)
    End Sub

    Friend Sub disableALLFormButtons()
        setButtons(False)
    End Sub

    Private Sub setButtons(ByVal pEnabled As Boolean)
        For Each c As Control In flpButtons.Controls
            c.Enabled = pEnabled
        Next
    End Sub

    ''' <summary>
    ''' Keeps the column widths and window size for the next session and closes the design window.
    ''' </summary>
    Friend Sub close()
        Try
            If lvFDs.Columns.Count > 2 Then
                My.Settings.FM_Col0 = lvFDs.Columns(0).Width
                My.Settings.FM_Col1 = lvFDs.Columns(1).Width
                My.Settings.FM_Col2 = lvFDs.Columns(2).Width
            End If
            My.Settings.FM_w = Width
            My.Settings.FM_h = Height
            My.Settings.Save()
            If _Designer IsNot Nothing AndAlso Not _Designer.IsDisposed Then _Designer.closeMe()
        Catch ex As Exception
            reportException("Manage form definitions - close exception", ex.ToString)
        End Try
    End Sub

    Friend Function selectedFD() As FormDefinition
        If FormStore Is Nothing OrElse lvFDs.SelectedItems.Count = 0 Then Return Nothing
        Return FormStore.getFDusingSessionID(CInt(lvFDs.SelectedItems(0).Tag))
    End Function

    ''' <summary>
    ''' Gives a definition filled in by frmNewElementInformation its starter controls and adds it.
    ''' </summary>
    Friend Function addNewForm(ByVal pFD As FormDefinition) As FormDefinition
        If pFD.EAFormType = EAFFormType.Connector Then
            pFD = FormDefinition.createNewConnectorFormDefinition(pFD)
        Else
            pFD.EAFormType = EAFFormType.Element
            pFD = FormDefinition.createNewElementFormDefinition(pFD)
        End If
        If pFD IsNot Nothing AndAlso FormStore.AddNewFD(pFD) Then Refreshlist(pFD.sessionID)
        Return pFD
    End Function

    Friend Function deleteFD(ByVal pFD As FormDefinition) As Boolean
        If _Settings.WarnBeforeDelete AndAlso MsgBox("Delete form definition '" & pFD.Name & "'?", MsgBoxStyle.YesNo, "Delete form definition") <> MsgBoxResult.Yes Then Return False
        deleteFD = FormStore.DeleteFD(pFD)
        Refreshlist(0)
    End Function

    Friend Function designFD(ByVal pFD As FormDefinition) As FB_Form
        _Designer = FB_Form.getFBForm(_Repository, pFD, FormStore.getListOfFDs, _Settings)
        RemoveHandler _Designer.RefreshFormListEvent, AddressOf FormListChanged
        AddHandler _Designer.RefreshFormListEvent, AddressOf FormListChanged
        _Designer.FB_FormRedraw(pFD)
        _Designer.Show()
        Return _Designer
    End Function

    Private Sub FormListChanged(ByVal pFD As FormDefinition)
        Refreshlist(pFD.sessionID)
    End Sub

    Friend Function loadLibrary(ByVal pFilename As String, ByVal pPrompt As Boolean) As String
        loadLibrary = FormStore.LoadFDs(pFilename, pPrompt, "Load design library", True)
        Refreshlist(0)
        If loadLibrary <> "" Then RaiseEvent RefreshDesignerFileName(loadLibrary)
    End Function

    Friend Function saveLibrary(ByVal pFilename As String, ByVal pPrompt As Boolean) As String
        ' Asked here, so that Cancel writes nothing.
        If pPrompt Then
            pFilename = FileFunctions.GetASaveAsFilename(pFilename, "Save design library", "XML", True)
            If pFilename = "" Then Return ""
        End If
        saveLibrary = FormStore.SaveFormStore(pFilename, "Save design library", True, False)
        If saveLibrary <> "" Then RaiseEvent RefreshDesignerFileName(saveLibrary)
    End Function

    ''' <summary>
    ''' Writes the active definitions for run time: an .eafd file is encrypted, any other name is
    ''' written as XML. Either way the definitions carry the run-time password's validation key.
    ''' </summary>
    Friend Function exportForRunTime(ByVal pFilename As String) As String
        If System.IO.Path.GetExtension(pFilename) = ".eafd" Then
            exportForRunTime = FormStore.saveFormStoreToEFDFile(pFilename, False, FormStore.RTPassword)
        Else
            exportForRunTime = FormStore.SaveFormStore(pFilename, "Export for run time", False, False)
        End If
        If exportForRunTime <> "" Then RaiseEvent RefreshRTFileName(exportForRunTime)
    End Function

    Private Sub btNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btNew.Click
        Try
            Dim fd As New FormDefinition
            fd.EAFormType = If(chkConnector.Checked, EAFFormType.Connector, EAFFormType.Element)
            ' frmNewElementInformation lists element types only, so a connector form gets its
            ' starter controls and is then named and typed in the definition dialog.
            If Not chkConnector.Checked Then
                If New frmNewElementInformation(_Repository, fd).ShowDialog() = DialogResult.OK Then addNewForm(fd)
            ElseIf New afrmFormDefinition(_Repository, FormDefinition.createNewConnectorFormDefinition(fd), FormStore).ShowDialog() = DialogResult.Yes AndAlso FormStore.AddNewFD(fd) Then
                Refreshlist(fd.sessionID)
            End If
        Catch ex As Exception
            reportException("Manage form definitions - new form exception", ex.ToString)
        End Try
    End Sub

    Private Sub btCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btCopy.Click
        Dim fd As FormDefinition = selectedFD()
        If fd Is Nothing Then Exit Sub
        fd = New FormDefinition(fd)
        ' The copied controls come without IDs; number them 1..n as a loaded library's are.
        For i As Integer = 0 To fd.Controls.Count - 1
            CType(fd.Controls(i), ControlDefinition).ControlID = i + 1
        Next
        If FormStore.AddNewFD(fd) Then Refreshlist(fd.sessionID)
    End Sub

    Private Sub btActivate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btActivate.Click
        Dim fd As FormDefinition = selectedFD()
        If fd Is Nothing Then Exit Sub
        ' Activating switches off the other active definitions for the same target.
        If fd.isActive Then fd.isActive = False Else FormStore.setFDActive(fd)
        Refreshlist(fd.sessionID)
    End Sub

    Private Sub btDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btDelete.Click
        If selectedFD() IsNot Nothing Then deleteFD(selectedFD())
    End Sub

    Private Sub btEditFD_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btEditFD.Click
        Dim fd As FormDefinition = selectedFD()
        If fd IsNot Nothing AndAlso fd.editFD(_Repository, FormStore) Then Refreshlist(fd.sessionID)
        redrawDesigner()
    End Sub

    Private Sub btEditControls_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btEditControls.Click
        Dim fd As FormDefinition = selectedFD()
        If fd Is Nothing Then Exit Sub
        Dim frm As New frmControlProperties(_Repository, fd, FormStore)
        frm.ShowDialog()
        frm.Dispose()
        redrawDesigner()
    End Sub

    ''' <summary>
    ''' The open designer is drawn again from its definition after a dialog, or the mouse crossing
    ''' it writes its old layout back over the dialog's changes.
    ''' </summary>
    Private Sub redrawDesigner()
        If _Designer IsNot Nothing AndAlso Not _Designer.IsDisposed Then _Designer.RedrawForm()
    End Sub

    Private Sub btDesign_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btDesign.Click
        If selectedFD() IsNot Nothing Then designFD(selectedFD())
    End Sub

    Private Sub btPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btPreview.Click
        Dim fd As FormDefinition = selectedFD()
        If fd Is Nothing Then Exit Sub
        ' The form is filled from the item selected in the model: a connector for a connector form,
        ' else an element.
        Dim selected As Object = _Repository.GetContextObject()
        Dim item As I_EAFormItem = Nothing
        If fd.EAFormType = EAFFormType.Connector Then
            If TypeOf selected Is Connector Then item = New EAFConnector(selected)
        ElseIf TypeOf selected Is Element Then
            item = New EAFElement(selected)
        End If
        If item Is Nothing Then
            MsgBox("Select in the model the " & If(fd.EAFormType = EAFFormType.Connector, "connector", "element") & " to preview the form on", MsgBoxStyle.Information, "Preview")
            Exit Sub
        End If
        Dim fgc As New eaFormsGenerator.FG_Controller(_Repository, False)
        fgc.presentViewForm(item, fd, True, "Preview - " & fd.Name, False, My.Settings.DefaultVBScript, My.Settings.DefaultJScript)
    End Sub

    Private Sub btLoad_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btLoad.Click
        loadLibrary(_Settings.DesignerFDFilename, True)
    End Sub

    Private Sub btSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSave.Click
        saveLibrary(_Settings.DesignerFDFilename, _Settings.DesignerFDFilename = "")
    End Sub

    Private Sub btExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btExport.Click
        Dim filename As String = FileFunctions.GetASaveAsFilename(_Settings.RunTimeFDFilename, "Export for run time", "", True)
        If filename <> "" Then exportForRunTime(filename)
    End Sub

    Private Sub btClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btClose.Click
        close()
        VersionDependent.HideAddInWindow(_Repository)
    End Sub

End Class
