''' <summary>
''' Runs a fixed series of environment and configuration checks when the form loads and on demand,
''' showing each result in a text box and logging success or the full exception text through
''' PririLia.VELVIVANLogForm. dotest drives the run: each check sits in its own Try block so one
''' failure does not stop the rest, and the shared sequence counter, echoed in tbSequence, shows how
''' far the run got. The helpers licenceCheck, readsettings, eaFormsMenu and initform are called by
''' dotest and also by separate buttons, so each can be rerun alone. Other buttons reset user
''' settings to defaults, copy a picture of the form to the clipboard, or clear a related-element
''' dictionary.
''' </summary>
Public Class frmSystemCheck

    Private myPWList As ArrayList
    ''' <summary>
    ''' Step counter shown in tbSequence. Each check adds one before it does its work, so the value
    ''' left on screen after a crash points at the step that failed. It starts at 1 and is never
    ''' reset, so a second run continues from where the first one ended.
    ''' </summary>
    Private sequence As Integer = 1

    Private Shared myFileHandle As System.IO.FileStream
    ''' <summary>
    ''' Shared by all instances of the form. One step of dotest opens it and a later step writes to
    ''' it and closes it, so those two steps must stay in that order.
    ''' </summary>
    Private Shared myStreamWriter As System.IO.StreamWriter

    ''' <summary>
    ''' The caller's list is kept by reference. initform reads it each time it rebuilds lvPassword,
    ''' so changes the caller makes to that list appear on the next rebuild.
    ''' </summary>
    Public Sub New(ByVal pPWList As ArrayList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myPWList = pPWList

    End Sub
    ''' <summary>
    ''' Menu label texts. eaFormsMenu lists a subset of them in tbMenuOptions, chosen by licence
    ''' level.
    ''' </summary>
    Friend Const mHelp As String = "Help"
    Friend Const mAbout As String = "About eaForms"
    Friend Const mLicense As String = "Licence information"
    Friend Const _meaForms As String = "-&eaForms"
    Friend Const mSettings As String = "Settings"
    Friend Const mEditElement As String = "Edit Element Properties"
    Private Const _meaFormsDesign As String = "-&Advanced Mode Design Menus"
    ''' <summary>
    ''' A row of underscores used as a separator entry in the menu lists built by eaFormsMenu.
    ''' </summary>
    Friend Const mSpacer As String = "_________________"
    Private Const mEditControl As String = "Edit form control"
    Private Const mEditForm As String = "Edit form definition"
    Friend Const mLicenceAgreement As String = "View licence agreement"

    Friend Const mUserFormDefinitions As String = "List Form Definitions"
    Friend Const mFormDefinitions As String = "Manage Form Definitions"


    ''' <summary>
    ''' Runs the whole check sequence as soon as the form loads, before the user can press any
    ''' button.
    ''' </summary>
    Private Sub frmEnvironmentTest_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        dotest()
    End Sub
    ''' <summary>
    ''' Each check adds one to sequence and updates tbSequence first, then does its work and logs
    ''' the result, all inside its own Try. An exception is therefore logged with a step-specific
    ''' prefix and the next check still runs. A full run with no failure in the outer Try adds 21 to
    ''' sequence: 14 steps in the first block, 2 in the settings block and 5 helper calls. Starting
    ''' from 1 the box ends at 22, and a rerun from Button2 ends at 43.
    ''' </summary>
    Private Sub dotest()


        Try
            'looks at the assembly settings. 
            PririLia.VELVIVANLogForm.info("=====Start of system check =======")

            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                tbTitle.Text = My.Application.Info.Title
                PririLia.VELVIVANLogForm.info("Title OK")
            Catch ex As Exception
                Dim message As String = "Title exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                ' GetFileNameWithoutExtension drops everything from the last dot of the assembly
                ' name onward.
                tbAssemblyname.Text = IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
                PririLia.VELVIVANLogForm.info("Name OK")
            Catch ex As Exception
                Dim message As String = "Assembly name exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                tbfeatures.Text = "Version " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Build.ToString & "." & My.Application.Info.Version.Revision.ToString
                PririLia.VELVIVANLogForm.info("Version OK")
            Catch ex As Exception
                Dim message As String = "Features exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                tbCopyright.Text = My.Application.Info.Copyright
                PririLia.VELVIVANLogForm.info("Copyright OK")
            Catch ex As Exception
                Dim message As String = "Copyright exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                tbCompanyName.Text = My.Application.Info.CompanyName
                PririLia.VELVIVANLogForm.info("Company name OK")
            Catch ex As Exception
                Dim message As String = "Company name exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                tbOS.Text = "OS = " & System.Environment.OSVersion.ToString
                PririLia.VELVIVANLogForm.info("OS OK")
            Catch ex As Exception
                Dim message As String = "OS exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                tbMachine.Text = "Machine Name = " & System.Environment.MachineName.ToString
                PririLia.VELVIVANLogForm.info("Machine name OK")
            Catch ex As Exception
                Dim message As String = "Machine name exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
            ' Declared outside the Try so the next two checks can use it. It stays Nothing if the
            ' StackTrace constructor throws; both GetFrame calls below then throw and are caught
            ' by their own blocks.
            Dim st As System.Diagnostics.StackTrace
            st = Nothing
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                st = New System.Diagnostics.StackTrace
                PririLia.VELVIVANLogForm.info("Stack trace set up OK")
            Catch ex As Exception
                Dim message As String = "Stack trace exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                ' Frame 0 is dotest itself, so frame 1 is whichever method called it:
                ' frmEnvironmentTest_Load on form load, or Run_Tests from Button2.
                tbCallingMethod.Text = st.GetFrame(1).GetMethod.Name
                PririLia.VELVIVANLogForm.info("Calling Method OK")
            Catch ex As Exception
                Dim message As String = "Calling Method exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                ' ReflectedType of that calling method gives its class name, which for both
                ' callers in this form is frmSystemCheck.
                tbCallingClass.Text = st.GetFrame(1).GetMethod.ReflectedType.Name
                PririLia.VELVIVANLogForm.info("Calling name OK")
            Catch ex As Exception
                Dim message As String = "Calling Class exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                ' The same My Documents path is used as the folder for the log file opened in the
                ' next step.
                tbMyDocs.Text = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                PririLia.VELVIVANLogForm.info("My directory OK")
            Catch ex As Exception
                Dim message As String = "My docs exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                ' The file name is the My Documents path, then a fixed prefix, then a timestamp in
                ' yyyyMMdd_HHmmss form and .txt. Runs in different seconds write separate files.
                ' Two runs in the same second append to one file, because the writer opens in
                ' append mode.
                Dim filename As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\SystemTestLogFile"
                Dim filenameDetected As String = filename & String.Format("{0:yyyyMMdd_HHmmss}.txt", DateTime.Now)

                myStreamWriter = New System.IO.StreamWriter(filenameDetected, True, System.Text.Encoding.UTF8)
                ' AutoFlush pushes each WriteLine to disk at once, so the header line is on disk
                ' even if a later step fails before Close.
                myStreamWriter.AutoFlush = True
                myStreamWriter.WriteLine("Starting log file session @ " & Now.ToString)
                PririLia.VELVIVANLogForm.info("Open file OK")
            Catch ex As Exception
                Dim message As String = "System file exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                ' Assigning and saving a setting here shows whether the user settings file can be
                ' written. The settings block below writes a different value and reads it back.
                My.Settings.TestSetting = "TEST"
                My.Settings.Save()   'save this change in the settings file
                PririLia.VELVIVANLogForm.info("Saving settings OK")
            Catch ex As Exception
                Dim message As String = "writing test exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                ' If the open step failed, the shared writer is either Nothing or one already
                ' closed by an earlier run. These calls then throw, and the error is logged under
                ' the close prefix.
                myStreamWriter.WriteLine("Closing file @ " & Now.ToString)
                myStreamWriter.Close()
                PririLia.VELVIVANLogForm.info("Close file OK")
            Catch ex As Exception
                Dim message As String = "Streamwriter close exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
        Catch ex As Exception
            ' Reached only when something outside the per-step Try blocks throws. The counter is
            ' bumped once more and included in the message, so the log shows where the run
            ' stopped.
            sequence += 1
            tbSequence.Text = sequence.ToString
            Dim message As String = "Load exception = " & ex.ToString & " Sequence = " & sequence.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try
        ' Round-trip test: assign a known value, save it, then read it back through My.Settings
        ' and compare it with the value that was written.
        Try   'test settings read / write

            Dim OK As Boolean = True
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString

                My.Settings.TestSetting = "TEST Setting 1234"
                My.Settings.Save()   'save this change in the settings file
                PririLia.VELVIVANLogForm.info("Settings saved OK")
            Catch ex As Exception
                Dim message As String = "writing test exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
                OK = False
            End Try
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                Dim readSetting As String = My.Settings.TestSetting
                ' A mismatch is logged at info level rather than reported as an exception, and
                ' Exit Try skips the success message below.
                If readSetting <> "TEST Setting 1234" Then
                    Dim message As String = "setting error - set as TEST Setting 1234 read as " & readSetting
                    PririLia.VELVIVANLogForm.info("Settings read error " & message)
                    Exit Try
                End If
                PririLia.VELVIVANLogForm.info("Settings read OK")
            Catch ex As Exception
                Dim message As String = "writing test exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
                OK = False
            End Try

        Catch ex As Exception
            Dim message As String = "Different settings test exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)

        End Try
        Try
            sequence += 1
            tbSequence.Text = sequence.ToString
            ' Each helper called from here on catches and logs its own exceptions. These outer
            ' blocks therefore usually log their OK message even when the helper hit an error.
            Call licenceCheck()
            PririLia.VELVIVANLogForm.info("Licence check OK")
        Catch ex As Exception
            Dim message As String = "licence check exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try
        Try
            sequence += 1
            tbSequence.Text = sequence.ToString
            ' Fills lvPassword with one row per string in myPWList.
            Call initform(lvPassword, myPWList)                 'set up list of user license data
            PririLia.VELVIVANLogForm.info("Password check OK")
        Catch ex As Exception
            Dim message As String = "password check exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try
        Try
            sequence += 1
            tbSequence.Text = sequence.ToString
            Call readsettings()
            PririLia.VELVIVANLogForm.info("Readsettings check OK")
        Catch ex As Exception
            Dim message As String = "readsettings check exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try
        Try
            sequence += 1
            tbSequence.Text = sequence.ToString
            Call eaFormsMenu()
            PririLia.VELVIVANLogForm.info("eaFormsMenu check OK")
        Catch ex As Exception
            Dim message As String = "eaForms Menu exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try
        Try
            sequence += 1
            tbSequence.Text = sequence.ToString
            ' Rebuilds lvPassword from myPWList again after the menu step. initform clears columns
            ' and items first, so the list ends with one row per entry, not two.
            Call initform(lvPassword, myPWList)                 'set up list of user license data
            PririLia.VELVIVANLogForm.info("Password check OK")
        Catch ex As Exception
            Dim message As String = "password check exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try

        ' Logged at the end of every run, whatever the individual steps reported.
        PririLia.VELVIVANLogForm.info("Tests on load OK ")
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        Try
            ' The bitmap matches the form's outer size. DrawToBitmap renders the form into it from
            ' the top-left corner before the image is placed on the clipboard.
            Dim myBitMap As Bitmap = New Bitmap(Me.Width, Me.Height)
            Me.DrawToBitmap(myBitMap, New Rectangle(0, 0, Me.Width, Me.Height))
            My.Computer.Clipboard.SetImage(myBitMap)
            PririLia.VELVIVANLogForm.info("Copy to clipboard OK")
        Catch ex As Exception
            Dim message As String = "Copy to clipboard exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try
    End Sub

    ''' <summary>
    ''' Reruns dotest without clearing the text boxes or the counter, so sequence keeps growing and
    ''' each run opens a new timestamped log file.
    ''' </summary>
    Private Sub Run_Tests(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Call dotest()
            PririLia.VELVIVANLogForm.info("Test complete")
        Catch ex As Exception
            Dim message As String = "Redo exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try

    End Sub

    ''' <summary>
    ''' Repeats the settings round-trip from dotest on its own. It has no Handles clause, so it runs
    ''' only when attached to an event with AddHandler.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As System.EventArgs)
        Try    'test settings read / write

            Dim OK As Boolean = True
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString

                My.Settings.TestSetting = "TEST Setting 1234"
                My.Settings.Save()   'save this change in the settings file
                PririLia.VELVIVANLogForm.info("Settings saved OK")
            Catch ex As Exception
                Dim message As String = "writing test exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
                OK = False
            End Try
            Try
                sequence += 1
                tbSequence.Text = sequence.ToString
                Dim readSetting As String = My.Settings.TestSetting
                If readSetting <> "TEST Setting 1234" Then
                    Dim message As String = "setting error - set as TEST Setting 1234 read as " & readSetting
                    PririLia.VELVIVANLogForm.info("Settings read error " & message)
                    Exit Try
                End If
                PririLia.VELVIVANLogForm.info("Settings read OK")
            Catch ex As Exception
                Dim message As String = "writing test exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
                OK = False
            End Try

        Catch ex As Exception
            Dim message As String = "Different settings test exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)

        End Try


    End Sub

    ''' <summary>
    ''' Maps the shared licence level to a short label. Trial shows "Trial licence". standard,
    ''' unlimited, features_restricted, Experimental, Effort_based and Site all show "Valid
    ''' licence". Any other value shows "checkLicence false" and logs a failure. An empty CryptoKey
    ''' is only logged and does not change the label.
    ''' </summary>
    Private Sub licenceCheck()
        Try
            If My.Settings.CryptoKey = "" Then
                PririLia.VELVIVANLogForm.info("Crypto setting null")
            End If
            Select Case eaFormsTopLevelSharedData.myLicence.LicenceLevel
                Case RalnoRo.LicenceFunctions.eaFormsLicenceLevel.standard
                    tbLicenceType.Text = "Valid licence"

                Case RalnoRo.LicenceFunctions.eaFormsLicenceLevel.unlimited
                    tbLicenceType.Text = "Valid licence"


                Case RalnoRo.LicenceFunctions.eaFormsLicenceLevel.Trial
                    tbLicenceType.Text = "Trial licence"
                    PririLia.VELVIVANLogForm.info("licence check valid OK")

                Case RalnoRo.LicenceFunctions.eaFormsLicenceLevel.features_restricted
                    tbLicenceType.Text = "Valid licence"

                Case RalnoRo.LicenceFunctions.eaFormsLicenceLevel.Experimental
                    tbLicenceType.Text = "Valid licence"

                Case RalnoRo.LicenceFunctions.eaFormsLicenceLevel.Effort_based
                    tbLicenceType.Text = "Valid licence"

                Case RalnoRo.LicenceFunctions.eaFormsLicenceLevel.Site
                    tbLicenceType.Text = "Valid licence"

                Case Else
                    tbLicenceType.Text = "checkLicence false"
                    PririLia.VELVIVANLogForm.info("licence check failed")

            End Select
            ' Shows the licence text followed by the enum member name; for example, a Trial level
            ' appends "Value = Trial". If myLicence is Nothing, this line throws and the catch
            ' logs it.
            tblicence.Text = eaFormsTopLevelSharedData.myLicence.licenceInformationAsString1 & vbNewLine & "Value = " & eaFormsTopLevelSharedData.myLicence.LicenceLevel.ToString
        Catch ex As Exception
            Dim message As String = "licenceCheck exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try

    End Sub

    ''' <summary>
    ''' Reruns only the licence display. The success message is logged even when licenceCheck caught
    ''' an error itself.
    ''' </summary>
    Private Sub btLicence_Click(sender As Object, e As System.EventArgs) Handles btLicence.Click

        Try
            Call licenceCheck()
            PririLia.VELVIVANLogForm.info("licence string read OK")
        Catch ex As Exception
            Dim message As String = "licence click exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try
    End Sub

    ''' <summary>
    ''' Blanks every result box and resets a handful of licence and test settings without asking.
    ''' btResetALL resets these same settings and many more, but only after a Yes answer.
    ''' </summary>
    Private Sub btReset_Click(sender As Object, e As System.EventArgs) Handles btReset.Click
        Try
            tbAssemblyname.Text = ""
            tbCallingClass.Text = ""
            tbCallingMethod.Text = ""
            tbCompanyName.Text = ""
            tbCopyright.Text = ""
            tbfeatures.Text = ""
            tbLicenceType.Text = "Not run yet"
            tbMachine.Text = ""
            tbMyDocs.Text = ""
            tbOS.Text = ""
            tbTitle.Text = ""
            tbMenuOptions.Text = ""
            tblicence.Text = ""
            tbSavedSettings.Text = ""
        Catch ex As Exception
            Dim message As String = "Reset UI exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try
        Try
            My.Settings.CryptoKey = ""
            My.Settings.cryptoKey_Trial = ""
            ' Date.TryParse reads the string with the current culture, so the order of day and
            ' month depends on the machine. If parsing fails, someDate keeps its default value,
            ' and that value is what gets saved.
            Dim someDate As Date
            Dim dateString As String = "10/1/2000"
            Date.TryParse(dateString, someDate)

            My.Settings.DateWhenLastWarnedAboutTrial = someDate
            My.Settings.TestSetting = "Not set"
            My.Settings.FirstRun = True
            My.Settings.Save()
        Catch ex As Exception
            Dim message As String = "Reset settings exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try
        PririLia.VELVIVANLogForm.info("Reset complete OK")
    End Sub

    ''' <summary>
    ''' Refreshes tbSavedSettings from the stored values. readsettings catches its own errors, so
    ''' this outer catch is only a second guard.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As System.EventArgs) Handles Button4.Click
        Try
            Call readsettings()
        Catch ex As Exception
            Dim message As String = "get saved settings exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try
    End Sub
    Private Sub readsettings()
        Try
            ' Entries are separated by blank lines: one vbNewLine ends an entry, and the next
            ' entry starts with another vbNewLine before its label.
            Dim tList As String = "crypto key = " & My.Settings.CryptoKey
            tList &= vbNewLine
            tList &= vbNewLine & "crypto trial = " & My.Settings.cryptoKey_Trial
            tList &= vbNewLine
            ' CStr formats the date with the current culture.
            tList &= vbNewLine & "date last warned = " & CStr(My.Settings.DateWhenLastWarnedAboutTrial)
            tList &= vbNewLine
            tList &= vbNewLine & "test setting = " & My.Settings.TestSetting
            tbSavedSettings.Text = tList
            PririLia.VELVIVANLogForm.info("Settings read OK")
        Catch ex As Exception
            Dim message As String = "get saved settings exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the licence-dependent menu list shown in tbMenuOptions.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As System.EventArgs) Handles Button5.Click
        Try
            Call eaFormsMenu()
        Catch ex As Exception
            Dim message As String = "menu items exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try
    End Sub

    Private Sub eaFormsMenu()
        Dim eaFormsMenuLabels() As String
        Dim menuList As String
        Try
            ' Compares the enum's underlying values. Every level numbered at or above unlimited
            ' gets the nine-label list that starts with mFormDefinitions. Every lower level gets
            ' the eight-label list without it.
            If eaFormsTopLevelSharedData.myLicence.LicenceLevel >= RalnoRo.LicenceFunctions.eaFormsLicenceLevel.unlimited Then
                Dim eaFormsAdvancedDesignMenus() As String =
                               {mFormDefinitions,
                                    mEditElement,
                                             mUserFormDefinitions,
                                          mSettings,
                                          mSpacer,
                                        mLicenceAgreement,
                                        mLicense,
                                        mHelp,
                                        mAbout}
                eaFormsMenuLabels = eaFormsAdvancedDesignMenus
                PririLia.VELVIVANLogForm.info("Designer menus set OK")
            Else
                Dim eaFormsRunTimeMenus() As String =
                               {mEditElement,
                                             mUserFormDefinitions,
                                          mSettings,
                                          mSpacer,
                                        mLicenceAgreement,
                                        mLicense,
                                        mHelp,
                                        mAbout}
                eaFormsMenuLabels = eaFormsRunTimeMenus
                PririLia.VELVIVANLogForm.info("Run time menus set OK")
            End If
            menuList = "Menu items enabled by licence"
            ' Each label goes on its own line with an asterisk in front. For example, the lower
            ' list gives the header line plus eight lines, the first being *Edit Element
            ' Properties.
            For Each s As String In eaFormsMenuLabels
                menuList &= vbNewLine & "*" & s
            Next

            tbMenuOptions.Text = menuList
            PririLia.VELVIVANLogForm.info("Menus set based on licence key OK")

        Catch ex As Exception
            Dim message As String = "menu items exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try

    End Sub
    Private Sub btResetALL_Click(sender As Object, e As System.EventArgs) Handles btResetALL.Click
        Try
            ' Only a Yes answer continues. No, Cancel or closing the box leave all settings
            ' untouched.
            If PririLia.VELVIVANMsgBox.say("Do you really want to reset ALL settings?", MsgBoxStyle.YesNoCancel, MsgBoxStyle.Information, "") <> MsgBoxResult.Yes Then Exit Sub

            Try
                My.Settings.CryptoKey = ""
                My.Settings.cryptoKey_Trial = ""

                Dim someDate As Date
                Dim dateString As String = "10/1/2000"
                Date.TryParse(dateString, someDate)

                My.Settings.DateWhenLastWarnedAboutTrial = someDate
                My.Settings.TestSetting = "Not set"
                My.Settings.FirstRun = True
                My.Settings.Save()
            Catch ex As Exception
                Dim message As String = "Reset settings exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try
            Try
                ' Turns tracing and the log file off and sets the trace level to info. Later log
                ' calls made from this form follow these new values.
                PririLia.VELVIVANLogForm.TracingOn = False
                PririLia.VELVIVANLogForm.TraceLevel = PririLia.VELVIVANLogForm.VELVIVANLogLevel.info
                PririLia.VELVIVANLogForm.LogFileOn = False

                My.Settings.FirstRun = True
                My.Settings.myDefaultFormBackColor = "FFFFFF"
                My.Settings.myDefaultFormForeColor = "000000"
                My.Settings.myDefaultControlForeColor = "000000"
                My.Settings.myDefaultControlBackColor = "D1E3F1"
                My.Settings.AutoSaveOnEdit = True
                My.Settings.AutoSaveOnClose = True
                My.Settings.Autoload = True
                My.Settings.RunTimeFDFilename = ""
                My.Settings.DesignerFDFilename = ""
                My.Settings.UseLastDesignerFilename = True
                My.Settings.UserLastRunTimeFilename = True
                ' If this line throws, the Save below is never reached. This block's assignments
                ' are then not saved here, although they stay set in memory.
                My.Settings.RTPWs.Clear()
                My.Settings.EmulateRunTimeMode = False
                ' Save is called here, in the middle of the list. The assignments after this line
                ' are stored by the second Save at the end of the list.
                My.Settings.Save()
                My.Settings.DisableTVSync = True
                My.Settings.LimitElements = False
                My.Settings.LimitMDGs = False
                My.Settings.RunTimePassword = ""
                My.Settings.SerializedKeyPercentDictionary = ""

                My.Settings.EnableToolTips = False
                My.Settings.Intercept = True
                My.Settings.InterceptComposites = False
                My.Settings.Save()

            Catch ex As Exception
                Dim message As String = "Reset application settings exception = " & ex.ToString
                PririLia.VELVIVANLogForm.reportException(message)
            End Try

        Catch ex As Exception
            Dim message As String = "Reset AddIn settings exception = " & ex.ToString
            PririLia.VELVIVANLogForm.reportException(message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds lvPassword from the list that was passed to the constructor.
    ''' </summary>
    Private Sub btPasswordUserData_Click(sender As Object, e As System.EventArgs) Handles btPasswordUserData.Click
        Try
            Call initform(lvPassword, myPWList)                 'set up list of user license data
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds plv from scratch. Columns and items are cleared first, one Details-view column is
    ''' added as wide as the control, and each string in plist becomes one row. For Each with a
    ''' String variable casts each element, so a non-string entry throws part way and leaves only
    ''' the rows added so far. A Nothing list view returns with no change; a Nothing list throws at
    ''' the loop, and the catch logs it.
    ''' </summary>
    Private Sub initform(ByVal plv As ListView, ByVal plist As ArrayList)
        Try
            If plv Is Nothing Then Exit Sub
            plv.Columns.Clear()
            plv.Items.Clear()
            plv.Visible = True
            plv.View = View.Details
            plv.GridLines = True

            Dim mslvWidth As Integer = plv.Width

            Dim lvh1 As ColumnHeader = plv.Columns.Add("Designer licence information")
            lvh1.Width = mslvWidth

            Dim lvi As ListViewItem
            Dim s As String
            For Each s In plist
                lvi = plv.Items.Add(s)
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the GUIDElementDictionary reached through
    ''' eaFormsPanel.RelatedElement_GUIDElementIDHelper. Errors are logged with the bare exception
    ''' text and no prefix.
    ''' </summary>
    Private Sub btClrRE_Click(sender As Object, e As System.EventArgs) Handles btClrRE.Click
        Try
            eaFormsPanel.RelatedElement_GUIDElementIDHelper.GUIDElementDictionary.Clear()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try

    End Sub
End Class
