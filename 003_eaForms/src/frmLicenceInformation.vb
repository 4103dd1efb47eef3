Option Explicit On

Imports RalnoRo
Imports eaFormsManager

''' <summary>
''' Dialog for viewing and changing the licence key and run-time passwords. Its handlers read and
''' write My.Settings (CryptoKey, RTPWs, RunTimePassword) and the shared licence object in
''' eaFormsTopLevelSharedData, so changes made here take effect beyond the form.
''' </summary>
Friend Class frmLicenceInformation

    ''' <summary>
    ''' Keys tested in this dialog instance, mapped to whether checkKey accepted them.
    ''' OK_Button_Click closes at once for a key cached as True. The cache belongs to the form
    ''' instance, so each new dialog starts with it empty.
    ''' </summary>
    Dim keyAlreadyValidated As New Dictionary(Of String, Boolean)

    ''' <summary>
    ''' Written back as the only entry after btClearPWList_Click empties the run-time password list.
    ''' </summary>
    Const MasterRTPW As String = "MASTER_RT_PASSWORD_PLACEHOLDER"
    ''' <summary>
    ''' Key for the RalnoRo.DES instances that encrypt generated run-time passwords and decrypt
    ''' imported ones. Both sides use this same key, which lets import read what generatePassword
    ''' produced.
    ''' </summary>
    Const cSPW As String = "RT_PASSWORD_KEY_PLACEHOLDER" 'RT PW Master Key
    ''' <summary>
    ''' Marker placed into each generated password's plain text. Import accepts a decrypted string
    ''' only if it contains this marker, and the text before the marker is taken as the user part.
    ''' </summary>
    Protected Friend Const cEUD As String = "EUD123!"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' pageNum is not used; this overload builds the same form as the parameterless one.
    ''' </summary>
    Public Sub New(ByVal pageNum As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub

    ''' <summary>
    ''' Shared by all instances of the form; it is only reset, by Cancel, and not read anywhere in
    ''' this class.
    ''' </summary>
    Private Shared inLoad As Boolean = False

    ''' <summary>
    ''' Picks the starting tab from whether a key was saved. With a saved key, the licence is
    ''' initialised from it and the current-licence tab is shown filled in; otherwise the
    ''' key-management tab opens with password generation hidden.
    ''' </summary>
    Private Sub LicenceInformation_Load( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles MyBase.Load
        lblProfOrCorp.Text = ""
        ' CryptoKey is empty when no key was ever saved, or when a failed or empty validation
        ' wiped it.
        If My.Settings.CryptoKey <> "" Then
            eaFormsTopLevelSharedData.myLicence.initLicence(My.Settings.CryptoKey)
            tcLicencing.SelectTab(tpCurrentLicence)
            tcLicencing.SelectedTab.BringToFront()
            refreshCurrentLicenceTab()
        Else
            tcLicencing.SelectTab(tpKeyManagement)
            tcLicencing.SelectedTab.BringToFront()
            tpKeyManagement.BringToFront()
            gbGeneratePassword.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Accepts the key in TBKey and closes the dialog. The dialog result is OK on every path,
    ''' whether or not the key passed checkKey, and also when the box is empty.
    ''' </summary>
    Private Sub OK_Button_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles OK_Button.Click
        If TBKey.Text <> "" Then 'User has entered a key
            Dim keyToTest As String = TBKey.Text
            'Check remembered array of validated keys first
            If (keyAlreadyValidated.ContainsKey(keyToTest)) AndAlso (keyAlreadyValidated.Item(keyToTest) = True) Then
                ' A key cached as True by btValidateKey_Click skips checkKey and saving, because
                ' that handler has already stored it in CryptoKey.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
                Exit Sub
            End If
            ' try to instantiate the required licence, 
            If eaFormsTopLevelSharedData.myLicence.checkKey(TBKey.Text) Then
                ' Only a key that passes checkKey is persisted here; unlike btValidateKey_Click,
                ' this handler does not call initLicence.
                My.Settings.CryptoKey = TBKey.Text
                My.Settings.Save()   'save it to the user settings file
                refreshCurrentLicenceTab()
            End If
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
        Exit Sub
    End Sub


    Private Sub Cancel_Button_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles Cancel_Button.Click
        inLoad = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#Region "Licencing"

    ''' <summary>
    ''' Validates TBKey, then saves or wipes the stored key to match. It then shows or hides the
    ''' password group boxes and enables or disables designer mode according to the resulting
    ''' licence level.
    ''' </summary>
    Private Sub btValidateKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btValidateKey.Click
        Dim oldLicenceLevel As eaFormsOperatingMode = eaFormsTopLevelSharedData.myLicence.LicenceOperatingMode

        If TBKey.Text <> "" Then 'User has entered a key
            ' Blanks the licence labels first so details of a previous key are not left showing.
            clearFields()
            Dim keyToTest As String = TBKey.Text
            ' try to instantiate the lisence, and display a message
            ' regarding its validity
            If eaFormsTopLevelSharedData.myLicence.checkKey(keyToTest) Then
                ' On success the key is saved and the licence initialised before the message, so
                ' LicenceAsString and LicenseUserData describe the new key.
                My.Settings.CryptoKey = keyToTest
                My.Settings.Save()   'save it to the user settings file
                ' now get the interface to work
                eaFormsTopLevelSharedData.myLicence.initLicence(keyToTest)
                Dim msgText As String = "This is a valid licence"
                msgText &= vbNewLine & "Licence type : " & eaFormsTopLevelSharedData.myLicence.LicenceAsString()
                msgText &= vbNewLine & "Licensed user : " & eaFormsTopLevelSharedData.myLicence.LicenseUserData()
                PririLia.VELVIVANMsgBox.say( _
                                msgText, _
                                vbOKOnly, _
                                MsgBoxStyle.Information, _
                                "Congratulations!")
                rememberKeyValidity(keyToTest, True)
                eaFormsTopLevelSharedData.myLicence.initLicence(keyToTest)
                My.Settings.CryptoKey = keyToTest
                My.Settings.Save()   'save it to the user settings file

            Else
                ' On failure, the key is cached as invalid, the licence instance is discarded and
                ' reinitialised with an empty key, and CryptoKey is blanked so the next Load opens
                ' on the key-management tab.
                PririLia.VELVIVANMsgBox.say( _
                         "This is not a valid eaForms key", _
                         vbOKOnly, _
                         MsgBoxStyle.Critical, _
                         "Not valid key")
                rememberKeyValidity(keyToTest, False)
                eaFormsTopLevelSharedData.myLicence.disposeOfCurrentInstance()
                eaFormsTopLevelSharedData.myLicence.initLicence("")
                My.Settings.CryptoKey = ""
                My.Settings.Save()
            End If
        Else
            ' An empty box clears the saved key and drops the licence instance without calling
            ' initLicence, unlike the invalid-key branch.
            My.Settings.CryptoKey = ""
            My.Settings.Save()
            eaFormsTopLevelSharedData.myLicence.disposeOfCurrentInstance()
        End If
        refreshCurrentLicenceTab()
        ' Show and hide other controls as appropriate to the mode
        gbGeneratePassword.Visible = False
        gbImportPassword.Visible = False
        ' The licence level after validation decides the layout. For example, a RunTime key hides
        ' the add-in window and shows only the import group, while Corporate or Designer shows the
        ' import group and enables the designer.
        Select Case eaFormsTopLevelSharedData.myLicence.LicenceLevel()
            Case eaFormsLicenceLevel.FormProducer
                ' FormProducer also requires a password typed into frmFormProducerPassword. A
                ' mismatch clears the key, labels and add-in window much as the invalid-key path
                ' does.
                Dim dlgPW As New frmFormProducerPassword
                dlgPW.ShowDialog()
                If dlgPW.pw = "FORM_PRODUCER_PASSWORD_PLACEHOLDER" Then
                    gbGeneratePassword.Visible = False
                    gbImportPassword.Visible = True
                Else
                    eaFormsTopLevelSharedData.myLicence.checkKey("")
                    Dim msgText As String = "This is an invalid password"

                    msgText &= vbNewLine & "Licensed user : " & eaFormsTopLevelSharedData.myLicence.LicenseUserData()
                    PririLia.VELVIVANMsgBox.say( _
                                    msgText, _
                                    vbOKOnly, _
                                    MsgBoxStyle.Information, _
                                    "?????!")
                    ' Caches the empty string as True. OK_Button_Click never looks this entry up,
                    ' because it tests TBKey.Text <> "" before the cache.
                    rememberKeyValidity("", True)
                    eaFormsTopLevelSharedData.myLicence.initLicence("")
                    My.Settings.CryptoKey = ""
                    My.Settings.Save()   'save it to the user settings file
                    lblProfOrCorp.Text = ""
                    LbllicenceType.Text = ""
                    LbllicencedTo.Text = ""
                    VelriNex.VersionDependent.HideAddInWindow(eaFormsTopLevelSharedDataFunctions.getCurrentEARepository)
                End If
            Case eaFormsLicenceLevel.Corporate, eaFormsLicenceLevel.Designer
                gbGeneratePassword.Visible = False
                gbImportPassword.Visible = True
                EnableDesignerMode()
            Case eaFormsLicenceLevel.Professional
                EnableDesignerMode()
            Case eaFormsLicenceLevel.RunTime
                DisableDesignerMode()
                gbImportPassword.Visible = True
            Case eaFormsLicenceLevel.Evaluation
                lblProfOrCorp.Text = ""
                LbllicenceType.Text = ""
                LbllicencedTo.Text = ""
                VelriNex.VersionDependent.HideAddInWindow(eaFormsTopLevelSharedDataFunctions.getCurrentEARepository)
                gbImportPassword.Visible = True
            Case eaFormsLicenceLevel.Lite
                DisableDesignerMode()
                lblProfOrCorp.Text = ""
                LbllicenceType.Text = ""
                LbllicencedTo.Text = ""
        End Select

        ' Refreshed a second time because the branches above may have reinitialised the licence or
        ' blanked labels.
        refreshCurrentLicenceTab()
    End Sub

    ''' <summary>
    ''' Failures are logged rather than shown, so the licence change around this call still
    ''' completes.
    ''' </summary>
    Private Sub DisableDesignerMode()
        Try
            VelriNex.VersionDependent.HideAddInWindow(eaFormsTopLevelSharedDataFunctions.getCurrentEARepository)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shared so it can run without an instance of this dialog. It creates the form-builder
    ''' controller only once, then copies font, colour, file name and password-list settings from
    ''' My.Settings into the shared settings and pushes them to the controller. If getFBController
    ''' returns Nothing, the copy is skipped.
    ''' </summary>
    Friend Shared Sub EnableDesignerMode()
        Try
            If eaFormsTopLevelSharedData.myFBController Is Nothing Then
                eaFormsTopLevelSharedData.myFBController = eaFormsManager.FB_Controller.getFBController(eaFormsTopLevelSharedDataFunctions.getCurrentEARepository, eaFormsTopLevelSharedData.myLicence, eaFormsTopLevelSharedData.mySharedSettings, eaFormsTopLevelSharedData.RTFormStore)
            End If
            If Not eaFormsTopLevelSharedData.myFBController Is Nothing Then
                ' A missing saved font falls back to the library default, and both the control
                ' font and the form font come from this one saved font.
                eaFormsTopLevelSharedData.mySharedSettings.ControlFont = If(My.Settings.myDefaultFont Is Nothing, eaFormsLibrary.Ref_ControlPresets.eaForms_DefaultFont, My.Settings.myDefaultFont)
                eaFormsTopLevelSharedData.mySharedSettings.FormFont = If(My.Settings.myDefaultFont Is Nothing, eaFormsLibrary.Ref_ControlPresets.eaForms_DefaultFont, My.Settings.myDefaultFont)
                ' Saved colours are used only when IfLooksLikeColor accepts them; otherwise fixed
                ' hex defaults apply. For example, an unusable control back colour becomes F5F5F5,
                ' and an unusable form back colour becomes FFFFFF.
                eaFormsTopLevelSharedData.mySharedSettings.DefaultControlBackColor = If(VelriNex.ColourConversions.IfLooksLikeColor(My.Settings.myDefaultControlBackColor), My.Settings.myDefaultControlBackColor, "F5F5F5")
                eaFormsTopLevelSharedData.mySharedSettings.DefaultControlForeColor = If(VelriNex.ColourConversions.IfLooksLikeColor(My.Settings.myDefaultControlForeColor), My.Settings.myDefaultControlForeColor, "000000")
                eaFormsTopLevelSharedData.mySharedSettings.DefaultFormForeColor = If(VelriNex.ColourConversions.IfLooksLikeColor(My.Settings.myDefaultFormForeColor), My.Settings.myDefaultFormForeColor, "000000")
                eaFormsTopLevelSharedData.mySharedSettings.DefaultFormBackColor = If(VelriNex.ColourConversions.IfLooksLikeColor(My.Settings.myDefaultFormBackColor), My.Settings.myDefaultFormBackColor, "FFFFFF")
                eaFormsTopLevelSharedData.mySharedSettings.DesignerFDFilename = My.Settings.DesignerFDFilename
                eaFormsTopLevelSharedData.mySharedSettings.RunTimeFDFilename = My.Settings.RunTimeFDFilename
                eaFormsTopLevelSharedData.mySharedSettings.RTPWs = My.Settings.RTPWs
                eaFormsTopLevelSharedData.mySharedSettings.WarnBeforeDelete = My.Settings.WarnBeforeFormDelete
                eaFormsTopLevelSharedData.myFBController.UpdateSettings(eaFormsTopLevelSharedData.mySharedSettings)
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Inserts or overwrites, so validating the same key again replaces its earlier result instead
    ''' of throwing on a duplicate dictionary key.
    ''' </summary>
    Private Sub rememberKeyValidity(ByVal key As String, _
                                            ByVal validity As Boolean)
        If keyAlreadyValidated.ContainsKey(key) Then
            keyAlreadyValidated.Item(key) = validity
        Else
            keyAlreadyValidated.Add(key, validity)
        End If

    End Sub


    Private Sub Help_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Help_Button.Click
        VelriNex.HelpHelper.helpFor(Me, "eaFormsHelp.chm", 1680)
    End Sub

    Private Sub btClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClear.Click
        TBKey.Clear()
    End Sub

    Private Sub btCopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCopyToClipboard.Click
        ' When there is no key, lblCryptoKey holds the word "none" rather than an empty string, so
        ' that word is what gets copied.
        Clipboard.Clear()
        Clipboard.SetText(lblCryptoKey.Text)
    End Sub

    ''' <summary>
    ''' Generates the run-time password only when none is stored and reuses the stored one
    ''' afterwards. Either way, it is shown and pushed to RTFormStore.
    ''' </summary>
    Private Sub btGenerateRTPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGenerateRTPassword.Click
        If My.Settings.RunTimePassword = "" Then
            My.Settings.RunTimePassword = generatePassword()
            My.Settings.Save()
        End If
        tbGenerateRTPassword.Text = My.Settings.RunTimePassword
        eaFormsTopLevelSharedData.RTFormStore.RTPassword = My.Settings.RunTimePassword
    End Sub

    ''' <summary>
    ''' Joins the licensed user data, the cEUD marker, the product name and part of the licence
    ''' code, then DES-encrypts the result with cSPW. Mid is 1-based, so for a 30-character code it
    ''' takes characters 5 to 24; for a code shorter than 5 characters that part is empty.
    ''' </summary>
    Friend Shared Function generatePassword() As String
        ' licenseKey starts empty, so the Else branch always runs and the user data is used.
        Dim licenseKey As String = ""
        If licenseKey <> "" Then
            licenseKey = licenseKey
        Else
            licenseKey = eaFormsTopLevelSharedData.myLicence.LicenseUserData
        End If

        Dim pwText As String = eaFormsTopLevelSharedData.myLicence.getLicenceCode()
        Dim sPW As String
        Dim prodName As String = eaFormsProductName
        ' cEUD directly follows the user data, which is why import recovers the user part as the
        ' text before the marker.
        Dim dtmString As String = licenseKey & _
            cEUD & Space(1) & prodName & Space(1) & _
            Mid(pwText, 5, 20)
        Try
            Dim DES As New RalnoRo.DES(cSPW)
            sPW = DES.EncryptData(dtmString)
        Catch ex As Exception
            ' On an encryption error this is logged as critical and the fixed text
            ' "RUNTIMEPASSWORD FAILED" is returned. btGenerateRTPassword_Click would then save
            ' that text as the run-time password.
            PririLia.VELVIVANLogForm.reportCriticalError(ex.ToString, "")
            GoTo FailedPassword
        End Try
        Return sPW
FailedPassword:
        Return "RUNTIMEPASSWORD FAILED"
    End Function

    Private Sub btRTPW2Clipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRTPW2Clipboard.Click
        Clipboard.Clear()
        Clipboard.SetText(tbGenerateRTPassword.Text)
    End Sub

    ''' <summary>
    ''' Adds the pasted string to My.Settings.RTPWs and reports how many stored entries decrypt to
    ''' something with a user part before the marker.
    ''' </summary>
    Private Sub btImportRTPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btImportRTPassword.Click
        If tbImportRTPassword.Text = "" Then
            MsgBox("Empty password string not valid" & vbNewLine & _
                   "Please check and try again", MsgBoxStyle.Exclamation, "eaForms - empty password string error")
            Exit Sub
        End If

        'Import it
        Dim CSnTS As New RalnoRo.DES(cSPW)
        Dim pwArrayList As New ArrayList

        Dim strRTPW As String, strCompRTPW As String
        Dim strENCRTPW As String, strDCRTPW As String
        Dim intEUDLocation As Integer
        Dim subStr As String, subStr2 As String
        Try
            ' When the list is Nothing, a new list is created and the string stored without the
            ' decrypt-and-marker test used in the branch below.
            If Not (My.Settings.RTPWs Is Nothing) Then
                ' When RunTimePassword is Nothing, nothing is added and execution falls through to
                ' the count below.
                If My.Settings.RunTimePassword Is Nothing Then
                Else
                    For Each strRTPW In My.Settings.RTPWs
                        ' An exact match with a stored entry counts the known users and exits
                        ' without saving anything.
                        If strRTPW = tbImportRTPassword.Text Then
                            For Each strENCRTPW In My.Settings.RTPWs
                                strDCRTPW = CSnTS.DecryptData(strENCRTPW)
                                intEUDLocation = strDCRTPW.IndexOf(cEUD)
                                ' Only markers found after index 1 are counted. A missing marker
                                ' (-1), or a user part shorter than two characters, leaves that
                                ' entry out of the total.
                                If intEUDLocation > 1 Then
                                    subStr = strDCRTPW.Substring(0, intEUDLocation)
                                    pwArrayList.Add(subStr)
                                End If
                            Next
                            MsgBox("Password has already be imported" & vbNewLine & _
                                    "A total of " & pwArrayList.Count.ToString & " passwords are known", _
                                   MsgBoxStyle.Information, "Imported password success")
                            Exit Sub
                        End If
                    Next
                    ' A new string is stored only if its decryption contains cEUD. An exception
                    ' here, for example from decrypting malformed text, is logged, and the success
                    ' message below is still shown.
                    strDCRTPW = CSnTS.DecryptData(tbImportRTPassword.Text)
                    If strDCRTPW.Contains(cEUD) Then
                        My.Settings.RTPWs.Add(tbImportRTPassword.Text)
                        My.Settings.Save()
                    Else
                        MsgBox("Invalid password" & vbNewLine & _
                               "Please check and try again", MsgBoxStyle.Exclamation, "eaForms - invalid password string")
                        Exit Sub
                    End If
                End If
            Else
                My.Settings.RTPWs = New Specialized.StringCollection
                My.Settings.RTPWs.Add(tbImportRTPassword.Text)
                My.Settings.Save()
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Import user password exception ", ex.ToString)
        End Try

        Try
            ' Counts every stored entry again. pwArrayList is still empty on every path that
            ' reaches here, because it is only filled in the already-imported branch, which exits.
            For Each strCompRTPW In My.Settings.RTPWs
                strDCRTPW = CSnTS.DecryptData(strCompRTPW)

                intEUDLocation = strDCRTPW.IndexOf(cEUD)
                If intEUDLocation > 1 Then
                    subStr2 = strDCRTPW.Substring(0, intEUDLocation)
                    pwArrayList.Add(subStr2)
                End If

            Next
            MsgBox("Password has been imported" & vbNewLine & _
                    "A total of " & pwArrayList.Count.ToString & " passwords are known", _
                   MsgBoxStyle.Information, "Imported password success")
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Confirm import password exception ", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, the list is left holding only MasterRTPW rather than empty. A list that
    ''' is Nothing is left as it is.
    ''' </summary>
    Private Sub btClearPWList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClearPWList.Click
        Try
            If PririLia.VELVIVANMsgBox.say("Do you want really want to clear ALL your Run Time Passwords", MsgBoxStyle.YesNo, MsgBoxStyle.Information, "") = MsgBoxResult.Yes Then
                If Not (My.Settings.RTPWs Is Nothing) Then
                    My.Settings.RTPWs.Clear()
                    My.Settings.RTPWs.Add(MasterRTPW)
                    My.Settings.Save()
                End If
                tbImportRTPassword.Text = ""
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Clear user password list exception ", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes a tab's contents just before it becomes selected. Tabs are matched by page name,
    ''' so renaming a page in the designer stops its refresh.
    ''' </summary>
    Private Sub tcLicencing_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tcLicencing.Selecting
        Try
            Dim idx As Integer = e.TabPageIndex()
            Dim idxName As String = e.TabPage.Name
            Select Case e.TabPage.Name
                Case "tpCurrentLicence"
                    refreshCurrentLicenceTab()
                Case "tpKeyManagement"
                    refreshKeyManagementTab()
            End Select
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Licence tab change exception ", ex.ToString)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The key label gets "none", matching what refreshCurrentLicenceTab shows for an empty key.
    ''' </summary>
    Private Sub clearFields()
        LbllicencedTo.Text = ""
        LbllicenceType.Text = ""
        lblEvalCurrentDaysUsed.Text = ""
        lblEvalMaxDays.Text = ""
        lblCryptoKey.Text = "none"
    End Sub

    ''' <summary>
    ''' Sets the edition text from ClassOfLicense and shows the evaluation day counters only for the
    ''' Evaluation class. It then fills in the user and key and pushes the operating mode to
    ''' RTFormStore. Lite and RunTime also hide the add-in window, and Lite discards the licence
    ''' instance.
    ''' </summary>
    Private Sub refreshCurrentLicenceTab()
        Try
            ' Defaults to "Full edition" with the evaluation labels hidden; only the Evaluation
            ' case changes these.
            LbllicenceType.Text = "Full edition"
            lblEval1.Visible = False
            lblEval2.Visible = False
            lblEval3.Visible = False
            lblEvalCurrentDaysUsed.Visible = False
            lblEvalMaxDays.Visible = False
            lblEvalStatusHeading.Visible = False
            Select Case eaFormsTopLevelSharedData.myLicence.ClassOfLicense()
                Case eaFormsLicenceLevel.Lite
                    lblProfOrCorp.Text = "eaForms Lite"
                    eaFormsTopLevelSharedData.myLicence.disposeOfCurrentInstance()
                    VelriNex.VersionDependent.HideAddInWindow(eaFormsTopLevelSharedDataFunctions.getCurrentEARepository)
                Case eaFormsLicenceLevel.Professional
                    lblProfOrCorp.Text = "eaForms Professional"
                Case eaFormsLicenceLevel.RunTime
                    lblProfOrCorp.Text = "eaForms Run Time"
                    VelriNex.VersionDependent.HideAddInWindow(eaFormsTopLevelSharedDataFunctions.getCurrentEARepository)
                Case eaFormsLicenceLevel.Corporate, eaFormsLicenceLevel.Designer
                    lblProfOrCorp.Text = "eaForms Corporate"
                Case eaFormsLicenceLevel.FormProducer
                    lblProfOrCorp.Text = "eaForms Form Producer"
                Case eaFormsLicenceLevel.Evaluation
                    lblEval1.Visible = True     'Currently used
                    lblEval2.Visible = True
                    lblEval3.Visible = True
                    lblEvalCurrentDaysUsed.Visible = True
                    lblEvalMaxDays.Visible = True
                    lblEvalStatusHeading.Visible = True
                    lblEvalMaxDays.Text = eaFormsTopLevelSharedData.myLicence.getMaxUsageDays.ToString
                    LbllicenceType.Text = "Evaluation edition"
                    lblEvalCurrentDaysUsed.Text = eaFormsTopLevelSharedData.myLicence.getCurrentUsageDays.ToString
            End Select
            LbllicencedTo.Text = eaFormsTopLevelSharedData.myLicence.LicenseUserData
            lblCryptoKey.Text = If(eaFormsTopLevelSharedData.myLicence.getCryptoKey = "", "none", eaFormsTopLevelSharedData.myLicence.getCryptoKey)
            ' RTFormStore follows the licence's operating mode on every refresh, including on load
            ' and after validation.
            eaFormsTopLevelSharedData.RTFormStore.OperatingMode = eaFormsTopLevelSharedData.myLicence.getOperatingMode
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Licence tab change exception ", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Each visit to this tab discards the licence instance and hides the add-in window before
    ''' ClassOfLicense is read. The generate group then shows only for Corporate, Designer and
    ''' FormProducer, and the import group for those three and RunTime.
    ''' </summary>
    Private Sub refreshKeyManagementTab()
        Try
            gbGeneratePassword.Visible = False
            gbImportPassword.Visible = False
            eaFormsTopLevelSharedData.myLicence.disposeOfCurrentInstance()
            VelriNex.VersionDependent.HideAddInWindow(eaFormsTopLevelSharedDataFunctions.getCurrentEARepository)
            Select Case eaFormsTopLevelSharedData.myLicence.ClassOfLicense()
                Case eaFormsLicenceLevel.Lite
                    gbGeneratePassword.Visible = False
                    eaFormsTopLevelSharedData.myLicence.disposeOfCurrentInstance()
                    VelriNex.VersionDependent.HideAddInWindow(eaFormsTopLevelSharedDataFunctions.getCurrentEARepository)
                Case eaFormsLicenceLevel.RunTime
                    gbGeneratePassword.Visible = False
                    gbImportPassword.Visible = True
                    eaFormsTopLevelSharedData.myLicence.disposeOfCurrentInstance()
                    VelriNex.VersionDependent.HideAddInWindow(eaFormsTopLevelSharedDataFunctions.getCurrentEARepository)
                Case eaFormsLicenceLevel.Professional
                    gbGeneratePassword.Visible = False
                Case eaFormsLicenceLevel.Corporate, eaFormsLicenceLevel.Designer, eaFormsLicenceLevel.FormProducer
                    gbGeneratePassword.Visible = True
                    gbImportPassword.Visible = True
                Case Else
                    gbGeneratePassword.Visible = False
                    eaFormsTopLevelSharedData.myLicence.disposeOfCurrentInstance()
                    VelriNex.VersionDependent.HideAddInWindow(eaFormsTopLevelSharedDataFunctions.getCurrentEARepository)
            End Select
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Licence tab change exception ", ex.ToString)
        End Try
    End Sub

End Class
