Imports PririLia
Imports PririLia.VELVIVANLogForm
Imports eaFormsLibrary

''' <summary>
''' The add-in's entry class: EA creates it by its name and calls its EA_* methods. The menu is the
''' one frmSystemCheck lists: the design list from licence level unlimited up, else the run-time list.
''' </summary>
Public Class eaFormsAddIn
    ''' <summary>
    ''' Built at the end of EA_Connect and used by the Settings menu and editSelectedItem; if an
    ''' earlier step in EA_Connect throws, it stays Nothing.
    ''' </summary>
    Private myFGController As eaFormsGenerator.FG_Controller
    ''' <summary>
    ''' Set only when EA_Connect applied a newer configuration file, so that its MDG and FD parts
    ''' can run at the next EA_FileOpen.
    ''' </summary>
    Private myConfiguration As ConfigurationFile

    Public Function EA_Connect(ByVal Repository As EA.Repository) As String
        Try
            ' The configuration file is applied before the later lines read My.Settings, so any
            ' settings, licence key and passwords it updates are in place when the licence and
            ' form store are built.
            setCurrentEARepository(Repository)
            applyConfigurationFile(Repository)
            ' Only an Ignore result switches the warning off and saves that; any other result
            ' leaves it on, so it shows again at the next connect.
            If My.Settings.InfoWarning1 AndAlso New frmWarning1().ShowDialog() = DialogResult.Ignore Then
                My.Settings.InfoWarning1 = False
                My.Settings.Save()
            End If
            myLicence.initLicence(My.Settings.CryptoKey)
            ' RTPWs is given a collection before FS_FormStore receives it.
            If My.Settings.RTPWs Is Nothing Then My.Settings.RTPWs = New Specialized.StringCollection
            RTFormStore = New FS_FormStore(myLicence.getOperatingMode, My.Settings.RTPWs, Repository)
            RTFormStore.RTPassword = My.Settings.RunTimePassword
            ' The saved "extension|program" lines are loaded before the controller is built,
            ' because the controller receives this dictionary.
            configuredPrograms.Load(My.Settings.configuredProgramsDictionary)
            myFGController = New eaFormsGenerator.FG_Controller(Repository, RTFormStore, configuredPrograms, savedFormSettings())
        Catch ex As Exception
            ' The exception is reported, not rethrown, so EA still gets the return value even if
            ' the add-in is only partly set up.
            reportException("EA_Connect exception", ex.ToString)
        End Try
        Return "a string"
    End Function

    Public Sub EA_FileOpen(ByVal Repository As EA.Repository)
        Try
            setCurrentEARepository(Repository)
            ' Runs once per applied file: after the MDG and FD updates, the object is disposed and
            ' cleared, so later file opens skip this block.
            If myConfiguration IsNot Nothing Then
                myConfiguration.UpdateMDGs()
                myConfiguration.UpdateFD()
                myConfiguration.Dispose()
                myConfiguration = Nothing
            End If
            ' With Autoload on, the store is emptied first so that definitions loaded for a
            ' previous model don't stay alongside those from the run-time file.
            If My.Settings.Autoload AndAlso VelriNex.FileFunctions.VELVIVAN_CheckFileExists(My.Settings.RunTimeFDFilename) Then
                RTFormStore.clear()
                RTFormStore.LoadFDs(My.Settings.RunTimeFDFilename, False, "Load Run Time Form Definitions File", True)
            End If
        Catch ex As Exception
            reportException("EA_FileOpen exception", ex.ToString)
        End Try
    End Sub

    Public Sub EA_FileClose(ByVal Repository As EA.Repository)
        ' Dropping the cached objects and GUID of the closed model makes EA_GetMenuState disable
        ' Edit element and leaves editSelectedItem nothing to edit.
        lastElement = Nothing
        lastPackage = Nothing
        lastDiagram = Nothing
        lastConnector = Nothing
        currentlySelectedObjectGUID = ""
    End Sub

    Public Function EA_GetMenuItems(ByVal Repository As EA.Repository, ByVal Location As String, ByVal MenuName As String) As Object
        ' EA first asks with an empty menu name and gets the single top-level entry; it then asks
        ' again with that entry's name for the items, and any other submenu name gets an empty
        ' result.
        If MenuName = "" Then Return frmSystemCheck._meaForms
        If MenuName <> frmSystemCheck._meaForms Then Return ""
        Dim runTimeMenus() As String = {frmSystemCheck.mEditElement, frmSystemCheck.mUserFormDefinitions, frmSystemCheck.mSettings,
            frmSystemCheck.mSpacer, frmSystemCheck.mLicenceAgreement, frmSystemCheck.mLicense, frmSystemCheck.mHelp,
            frmSystemCheck.mAbout}
        ' The design list is the run-time list after Manage Form Definitions.
        If myLicence.LicenceLevel >= RalnoRo.LicenceFunctions.eaFormsLicenceLevel.unlimited Then
            ' At unlimited or higher the list has nine entries, Manage Form Definitions followed
            ' by the eight run-time entries; below that it has the eight alone.
            Return {frmSystemCheck.mFormDefinitions}.Concat(runTimeMenus).ToArray
        End If
        Return runTimeMenus
    End Function

    Public Sub EA_GetMenuState(ByVal Repository As EA.Repository, ByVal Location As String, ByVal MenuName As String,
                               ByVal ItemName As String, ByRef IsEnabled As Boolean, ByRef IsChecked As Boolean)
        ' The spacer is never enabled because it only separates entries; Edit element also needs a
        ' selection that is an element or a connector, the only two kinds editSelectedItem can
        ' open.
        Select Case ItemName
            Case frmSystemCheck.mSpacer
                IsEnabled = False
            Case frmSystemCheck.mEditElement
                IsEnabled = checkRepositoryOpen() AndAlso currentlySelectedObjectGUID <> "" AndAlso
                    (currentlySelectedObjectType = EA.ObjectType.otElement OrElse currentlySelectedObjectType = EA.ObjectType.otConnector)
            Case Else
                IsEnabled = checkRepositoryOpen()
        End Select
    End Sub

    Public Sub EA_MenuClick(ByVal Repository As EA.Repository, ByVal Location As String, ByVal MenuName As String, ByVal ItemName As String)
        Try
            Select Case ItemName
                Case frmSystemCheck.mEditElement
                    editSelectedItem(Repository)
                Case frmSystemCheck.mUserFormDefinitions
                    Dim listForm As New frmListOfRunTImeFDs
                    listForm.ShowDialog()
                Case frmSystemCheck.mSettings
                    Dim settingsForm As New frmSettings
                    settingsForm.ShowDialog()
                    ' Rebuilt after the dialog closes, whether or not Save was pressed, so the
                    ' controller's switches match whatever My.Settings now holds.
                    myFGController.FG_FormSettings = savedFormSettings()
                Case frmSystemCheck.mLicenceAgreement
                    Dim agreement As New Form With {.Text = frmSystemCheck.mLicenceAgreement, .Width = 640, .Height = 480}
                    agreement.Controls.Add(New RichTextBox With {.Dock = DockStyle.Fill, .ReadOnly = True, .Rtf = My.Resources.LicenceAgreement})
                    agreement.ShowDialog()
                Case frmSystemCheck.mLicense
                    Dim licenceForm As New frmLicenceInformation
                    licenceForm.ShowDialog()
                Case frmSystemCheck.mHelp
                    VelriNex.HelpHelper.helpFor(Nothing, "eaFormsHelp.chm", Ref_Help.hlpIntroduction)
                Case frmSystemCheck.mAbout
                    Dim aboutForm As New frmAboutBox
                    aboutForm.ShowDialog()
                Case frmSystemCheck.mFormDefinitions
                    ' Checked again here because the licence level, not only the menu list,
                    ' decides whether the designer may open.
                    If myLicence.LicenceLevel < RalnoRo.LicenceFunctions.eaFormsLicenceLevel.unlimited Then Exit Sub
                    ' Whether a controller existed is captured before EnableDesignerMode, so the
                    ' handlers are attached only when that call created it; a second click would
                    ' otherwise subscribe twice.
                    Dim hadController As Boolean = myFBController IsNot Nothing
                    frmLicenceInformation.EnableDesignerMode()
                    If myFBController IsNot Nothing AndAlso Not hadController Then
                        AddHandler myFBController.RefreshRTFileNameEvent, AddressOf rememberRunTimeFile
                        AddHandler myFBController.RefreshDesignerFileNameEvent, AddressOf rememberDesignerFile
                    End If
            End Select
        Catch ex As Exception
            reportException("EA_MenuClick exception", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' GUID and type are stored for every kind of selection; packages and diagrams are cached too,
    ''' but Edit element stays disabled for them.
    ''' </summary>
    Public Sub EA_OnContextItemChanged(ByVal Repository As EA.Repository, ByVal GUID As String, ByVal ot As EA.ObjectType)
        Try
            currentlySelectedObjectGUID = GUID
            currentlySelectedObjectType = ot
            Select Case ot
                Case EA.ObjectType.otElement
                    lastElement = Repository.GetElementByGuid(GUID)
                Case EA.ObjectType.otPackage
                    lastPackage = Repository.GetPackageByGuid(GUID)
                Case EA.ObjectType.otDiagram
                    lastDiagram = Repository.GetDiagramByGuid(GUID)
                Case EA.ObjectType.otConnector
                    lastConnector = Repository.GetConnectorByGuid(GUID)
            End Select
        Catch ex As Exception
            reportException("EA_OnContextItemChanged exception", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' True tells EA the add-in has shown its own form, so EA opens none.
    ''' </summary>
    Public Function EA_OnContextItemDoubleClicked(ByVal Repository As EA.Repository, ByVal GUID As String, ByVal ot As EA.ObjectType) As Boolean
        Try
            ' Returning False lets EA open its own properties dialog.
            If Not My.Settings.Intercept Then Return False
            ' The selection state is updated from this double-click, so editSelectedItem works on
            ' the clicked item.
            EA_OnContextItemChanged(Repository, GUID, ot)
            ' Composite elements are left to EA unless InterceptComposites is set.
            If ot = EA.ObjectType.otElement AndAlso lastElement.IsComposite AndAlso Not My.Settings.InterceptComposites Then Return False
            Return editSelectedItem(Repository)
        Catch ex As Exception
            reportException("EA_OnContextItemDoubleClicked exception", ex.ToString)
        End Try
        ' Reached only after an exception, so EA then opens its own dialog.
        Return False
    End Function

    Public Sub EA_Disconnect()
        Try
            If myFBController IsNot Nothing Then
                ' The file names the designer returns on closing are kept for the next session;
                ' when it returns Nothing, the stored names stay as they were.
                Dim closedSettings As FB_Settings = myFBController.Close()
                If closedSettings IsNot Nothing Then
                    My.Settings.DesignerFDFilename = closedSettings.DesignerFDFilename
                    My.Settings.RunTimeFDFilename = closedSettings.RunTimeFDFilename
                End If
                myFBController = Nothing
            End If
            ' The dictionary is written back as "extension|program" lines, so the single Save
            ' below stores it together with the file names.
            My.Settings.configuredProgramsDictionary = configuredPrograms.ToString
            My.Settings.Save()
        Catch ex As Exception
            reportException("EA_Disconnect exception", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The settings, run-time licence key and run-time passwords of the configuration file are
    ''' applied when it is newer than the one applied last; its MDG and FD parts wait for EA_FileOpen.
    ''' </summary>
    Private Sub applyConfigurationFile(ByVal Repository As EA.Repository)
        ' An empty path means no configuration file is set, and nothing is loaded.
        If My.Settings.ConfigurationFile = "" Then Exit Sub
        Dim configuration As New ConfigurationFile(Repository)
        ' For example, a file whose date is later than LastConfigurationFileDate is applied and
        ' its date stored, so the same file is skipped at the next connect; because of AndAlso,
        ' the dates are not compared when loading fails.
        If configuration.loadConfigurationFile(My.Settings.ConfigurationFile) AndAlso configuration.newconfigDate > My.Settings.LastConfigurationFileDate Then
            configuration.UpdateUserSettings()
            configuration.UpdateRunTimeLicenceKey()
            configuration.UpdateImportedPasswords()
            My.Settings.LastConfigurationFileDate = configuration.newconfigDate
            My.Settings.Save()
            ' Kept undisposed so that EA_FileOpen can apply its MDG and FD parts and then dispose
            ' of it.
            myConfiguration = configuration
        Else
            configuration.Dispose()
        End If
    End Sub

    ''' <summary>The generator's switches as the Settings screen saved them.</summary>
    Private Function savedFormSettings() As eaFormsGenerator.FG_FormSettings
        Return New eaFormsGenerator.FG_FormSettings(My.Settings.EnableGeneric, My.Settings.EnableToolTips, "")
    End Function

    Private Function editSelectedItem(ByVal Repository As EA.Repository) As Boolean
        Dim item As I_EAFormItem = Nothing
        ' Each cached-object check only confirms the selection kind was resolved; the item itself
        ' is looked up again by GUID, and any other kind returns False so EA handles the double
        ' click.
        If currentlySelectedObjectType = EA.ObjectType.otElement AndAlso lastElement IsNot Nothing Then
            item = New EAFElement(Repository.GetElementByGuid(currentlySelectedObjectGUID))
        ElseIf currentlySelectedObjectType = EA.ObjectType.otConnector AndAlso lastConnector IsNot Nothing Then
            item = New EAFConnector(Repository.GetConnectorByGuid(currentlySelectedObjectGUID))
        End If
        If item Is Nothing Then Return False
        ' The controller's result is passed back and becomes EA_OnContextItemDoubleClicked's
        ' answer.
        Return myFGController.HandleRequest(Repository, item, My.Settings.TabAsDefault)
    End Function

    ''' <summary>
    ''' Raised by the designer controller; the name is saved at once instead of waiting for
    ''' EA_Disconnect.
    ''' </summary>
    Private Sub rememberRunTimeFile(ByVal pFilename As String)
        My.Settings.RunTimeFDFilename = pFilename
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Raised by the designer controller; saved at once like the run-time file name.
    ''' </summary>
    Private Sub rememberDesignerFile(ByVal pFilename As String)
        My.Settings.DesignerFDFilename = pFilename
        My.Settings.Save()
    End Sub
End Class
