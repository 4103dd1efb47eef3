Imports MSScriptControl
Imports MSXML2
Imports System.IO
Imports System.Linq
Imports System.Drawing
Imports System.Globalization
Imports System.Collections.Specialized
Imports VelriNex
Imports RalnoRo
Imports PririLia.VELVIVANLogForm
Imports System.Windows.Forms.MessageBox
Imports PririLia
Imports EA
Imports FDCD

''' <summary>
''' Holds the in-memory list of form definitions plus two built-in generic definitions (element and
''' connector), writes the list out as XML or as an encrypted file, reads it back, and picks which
''' definition applies to a given repository element or connector. Saving selects definitions,
''' stamps each with a validation key, serialises them through convertArrayOfFDs2XMLString and
''' writes the file; loading goes the other way through ImportFDs and ConvertXMLStringtoArrayOfFDs,
''' which gives every parsed definition a fresh number from the shared SessionID counter. That
''' session number is how ReplaceFD, DeleteFD, setFDActive and getFDusingSessionID find entries, so
''' it must stay unique within the process. Matching walks the list in order, so list order decides
''' which definition wins when several fit.
''' </summary>
Friend Class FS_FormStore

    ' Forms storage, selection and identifing class
    ' Forms are instances of form definitions (not yet - possible base class / interface for forms)
#Region "Form Store Definitions"
#Region "form store utility functions"
    Friend Const MinFileLength = 4
    Friend Const DefaultRTFD = "\eaFormsRTFormDefinitionsLibrary.xml"
    Friend Const DefaultDFD = "\eaFormsDesignerFormDefinitionsLibrary.xml"

    ''' <summary>
    ''' Returns the path that was written, or "" when nothing was saved. The flag goes straight to
    ''' saveFDsToFile: True writes every definition as authored, False writes only active ones with
    ''' default scripts merged in. The title only labels the save dialog and gets a fallback when
    ''' empty.
    ''' </summary>
    Friend Function SaveFormStore(pFilename As String, pTitle As String, pSaveIfTrueorExportIfFalse As Boolean, pSaveAsPrompt As Boolean) As String
        ' based on the suffix of the file decide whether file is an access database or XML file / convert as needed
        Dim lFilename, extension, result As String
        Try : lFilename = pFilename
            extension = System.IO.Path.GetExtension(lFilename)
            If pTitle = "" Then pTitle = "save form store"
            ' GetExtension keeps the dot and the comparison is exact and case-sensitive, so
            ' "forms.eafd" returns "" here while "forms.EAFD" carries on to the XML save.
            If extension = ".eafd" Then Return ""
            ' An empty store writes no file at all; the message is logged at Low level rather than
            ' shown, and the caller gets "".
            If _FS_Forms.Count < 1 Then
                info("No form definitions to save", VELVIVANLogLevel.Low)
                Return ""

            End If
            ' With the prompt on, the dialog's answer replaces the name; if the user cancels and
            ' "" comes back, saveFDsToFile prompts a second time because it treats an empty name
            ' as a request for a dialog.
            If pSaveAsPrompt Then lFilename = FileFunctions.GetASaveAsFilename(pFilename, pTitle, "XML")
            result = saveFDsToFile(lFilename, pSaveIfTrueorExportIfFalse)
            ' A non-empty result is the name of the file actually written. The failure box below
            ' quotes pFilename, which can differ from the name chosen in the dialog.
            If result <> "" Then Return result
            MsgBox("Failed to save form store using file name " & pFilename, MsgBoxStyle.Critical Or vbSystemModal Or vbQuestion, "Filed to save form store")
            ' need to save form definitions in any available XML format)

        Catch ex1 As UnauthorizedAccessException
            ' Permission errors raised while choosing or checking the name get their own message;
            ' any other exception is only logged, and both paths fall through to return "".
            MsgBox("The filename specified is not accessible due to permissions - please ensure that a different filename is used", MsgBoxStyle.Critical Or vbSystemModal Or vbQuestion, "File permission issue")

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)

        End Try
        Return ""

    End Function

    ''' <summary>
    ''' Writes the selected definitions as an encrypted file and returns its path, or "" on cancel
    ''' or failure. When pSaveAll is False, inactive definitions are left out. Each written
    ''' definition gets its validation key rebuilt from its name and pFDRef, so the key depends on
    ''' the reference passed in, not on RTPassword. Serialisation runs in export mode, so default
    ''' scripts are merged into the stored scripts.
    ''' </summary>
    Friend Function saveFormStoreToEFDFile(pFileName As String, pSaveAll As Boolean, pFDRef As String) As String
        Try
            Dim listOfForms As New ArrayList

            ' An empty name opens the save dialog, and cancelling it leaves the method with ""
            ' before anything is touched.
            If pFileName = "" Then
                pFileName = FileFunctions.GetASaveAsFilename("", "Save as EFD File", "efd")
                If pFileName = "" Then Return ""
            End If
            If _FS_Forms Is Nothing Then
                MsgBox("No form definitions to save", vbSystemModal)
                Return False
            End If
            For Each fd As FormDefinition In _FS_Forms
                ' The empty Then branch is the skip case. For example, with pSaveAll False an
                ' inactive definition is skipped and an active one is written; with pSaveAll True
                ' every definition is written whatever its active flag.
                If Not (pSaveAll) And Not (fd.isActive) Then
                Else
                    ' The key is written onto the live definition object, so the definitions held
                    ' in memory keep this new key after the export.
                    fd.ValidationKey = RalnoRo.DES.setValidationKey(fd.Name, pFDRef)
                    listOfForms.Add(fd)
                End If
            Next

            ' False selects export mode in the serialiser: definitions that include the default
            ' script get DefaultVBScript or DefaultJScript spliced into their pre-load and
            ' navigation scripts.
            Dim contentFD As String = convertArrayOfFDs2XMLString(listOfForms, False)
            ' The same SecretFileKey is used by ImportFDs to decrypt any file that does not begin
            ' with an XML declaration, so files written here can only be read back while that key
            ' is unchanged.
            Dim encryptContent As String = DES.EncryptFile(contentFD, SecretFileKey)
            Dim file As New StreamWriter(pFileName, False, System.Text.Encoding.UTF8)
            If file Is Nothing Then
                VELVIVANLogForm.info("saveContextsToFile failed to save file")
                Return ""
            End If
            ' Finally closes the writer even when Write throws; the exception then reaches the
            ' outer handler and the definitions are not marked as saved.
            Try
                file.Write(encryptContent)
            Finally
                file.Close()
            End Try
            ' Definitions are flagged as saved only after the whole encrypted text has been
            ' written and the file closed.
            For Each form As FormDefinition In listOfForms
                form.Saved = True
            Next
            Return pFileName

        Catch ex As Exception
            VELVIVANLogForm.reportException("Contexts - saveContextsToFile Exception ", ex.ToString)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' One key serves both directions: encrypting exported files here and decrypting non-XML files
    ''' in ImportFDs.
    ''' </summary>
    Private Const SecretFileKey As String = "<secret-file-key>"
    ''' <summary>
    ''' Cleared at the start of saveFDsToFile and ImportFDs and set as soon as a file name is
    ''' settled, so after a failed call it may hold the attempted name or "".
    ''' </summary>
    Public Property lastFilenameUsed As String = ""

    ''' <summary>
    ''' Returns the written path, or "" on failure or when the user declines after serialisation
    ''' errors. Save mode (True) writes every definition with a key built from RTPassword; export
    ''' mode (False) writes only active ones and merges default scripts. Error counters in the log
    ''' form are reset before serialising, so any count found afterwards comes only from building
    ''' the XML.
    ''' </summary>
    Private Function saveFDsToFile(pFileName As String, pSaveIfTrueorExportIfFalse As Boolean) As String
        Try
            lastFilenameUsed = ""
            Dim listOfForms As New ArrayList
            If pFileName = "" Then pFileName = FileFunctions.GetASaveAsFilename("", "Save as", "XML")
            lastFilenameUsed = pFileName

            For Each form As FormDefinition In _FS_Forms
                ' Same selection rule as the encrypted export: in save mode every definition
                ' passes, in export mode an inactive one is skipped.
                If Not pSaveIfTrueorExportIfFalse And Not form.isActive Then
                Else
                    ' In export mode with no RTPassword the key is a fixed notice text, not a
                    ' computed key. In save mode the key is always computed, even from an empty
                    ' RTPassword.
                    If Not pSaveIfTrueorExportIfFalse And RTPassword = "" Then
                        form.ValidationKey = "REQUIRES CORPORATE OR ABOVE TO EXPORT FOR RunTime users"
                    Else
                        form.ValidationKey = RalnoRo.DES.setValidationKey(form.Name, RTPassword)
                    End If
                    listOfForms.Add(form)
                End If
            Next

            ' Counters are zeroed so that the check after serialisation sees only the errors and
            ' exceptions reported while building this XML, and SavingMessages starts empty to
            ' collect their texts.
            VELVIVANLogForm.resetErrorCount() : VELVIVANLogForm.resetCriticalCount() : VELVIVANLogForm.resetExeceptionCount()
            SavingMessages = ""
            Dim contentFD As String = convertArrayOfFDs2XMLString(listOfForms, pSaveIfTrueorExportIfFalse)
            Dim savedOK = True
            ' Any error, exception or critical entry counts as a failed build. The counters are
            ' cleared again and the collected messages are shown; answering Yes still writes the
            ' possibly partial XML, while No ends with "".
            If VELVIVANLogForm.getErrorCount > 0 Or VELVIVANLogForm.getExeceptionCount > 0 Or VELVIVANLogForm.getCriticalCount > 0 Then
                VELVIVANLogForm.resetErrorCount() : VELVIVANLogForm.resetCriticalCount() : VELVIVANLogForm.resetExeceptionCount()
                savedOK = False
                SavingMessages = "Error in saving content :- " & vbCrLf & SavingMessages &
                "Do you still want to open file?"
                If MsgBox(SavingMessages, MsgBoxStyle.YesNo, "Error saving file") = MsgBoxResult.Yes Then savedOK = True
            End If

            If savedOK Then
                ' backup existing file 
                If FileFunctions.VELVIVAN_CheckFileExists(pFileName) And My.Settings.AutoBackupFDs Then
                    Dim s As String = System.IO.Path.GetFileNameWithoutExtension(pFileName)
                    ' RenameFile takes a bare new name, so the backup stays in the same folder.
                    ' For example "Forms.xml" becomes "Forms XML " followed by the current time in
                    ' yyyyMMdd_HHmmssff form and ".bak"; the hundredths of a second keep quick
                    ' repeated saves from colliding.
                    Dim backupFilename As String = s & " XML " & String.Format("{0:yyyyMMdd_HHmmssff}.bak", DateTime.Now)
                    My.Computer.FileSystem.RenameFile(pFileName, backupFilename)
                End If

                ' The UTF-8 encoding writes a byte order mark, but the StreamReader in ImportFDs
                ' detects and drops it, so the "<?xml" header test there still matches.
                Dim file As New StreamWriter(pFileName, False, System.Text.Encoding.UTF8)
                If file Is Nothing Then
                    VELVIVANLogForm.info("saveContextsToFile failed to save file")
                    Return ""
                End If
                Try
                    file.Write(contentFD)
                Finally
                    file.Close()
                End Try
                ' Only the definitions that were actually written are flagged as saved; in export
                ' mode the inactive ones keep their previous flag.
                For Each form As FormDefinition In listOfForms
                    form.Saved = True
                Next
                Return pFileName
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException("Contexts - saveContextsToFile Exception ", ex.ToString)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Thin wrapper that forwards every argument to ImportFDs and returns its file name; any
    ''' exception escaping ImportFDs is logged and turned into "".
    ''' </summary>
    Public Function LoadFDs(pFilename As String, Optional pPrompt As Boolean = False, Optional pTitle As String = "", Optional pLoadForms As Boolean = True) As String
        Dim result As String = ""
        Try
            Return ImportFDs(pFilename, pPrompt, pTitle, pLoadForms)

        Catch ex As Exception
            VELVIVANLogForm.reportException("Load FDs Exception ", ex.ToString)
        End Try
        Return result

    End Function

    ''' <summary>
    ''' Reads a definition file and returns the path used, or "" on failure. When the file is
    ''' missing or a prompt is requested, a dialog labelled with the licence mode picks the file.
    ''' Text not starting with an XML declaration is decrypted with SecretFileKey. pLoadForms True
    ''' replaces the store with the parsed definitions; False appends them to the current list.
    ''' </summary>
    Friend Function ImportFDs(pFilename As String, Optional pPrompt As Boolean = False, Optional pTitle As String = "", Optional pLoadForms As Boolean = True) As String
        ' based on the supplied file type load either direct from XML or transform using the db and load to XML
        lastFilenameUsed = ""
        Dim displayedLoadingMsg As Boolean = False
        Try
            If System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor Then displayedLoadingMsg = True
            Dim filename As String = pFilename
            Dim fileModeText As String = ""
            Dim content As String
            ' The dialog label follows OperatingMode: "Lite" and "RunTime" for those two modes and
            ' "Normal" for every other mode.
            If (Not FileFunctions.VELVIVAN_CheckFileExists(pFilename)) Or pPrompt Then
                fileModeText = "Normal"
                If OperatingMode = RalnoRo.LicenceFunctions.operatingmode.eaFormLITE Then
                    fileModeText = "Lite"
                ElseIf OperatingMode = RalnoRo.LicenceFunctions.operatingmode.eaFormRT_issued Then
                    fileModeText = "RunTime"
                End If
                filename = FileFunctions.GetAnImportFromFilename(pFilename, fileModeText, "Load file", "XML")
            End If
            content = ""
            Try
                ' A missing file, including a cancelled dialog, is only logged and returns "" with
                ' the store left as it was.
                If System.IO.File.Exists(filename) Then
                    lastFilenameUsed = filename ' use last filename used to derive save as filename
                    Dim file As System.IO.StreamReader

                    Try
                        file = New System.IO.StreamReader(filename)
                    Catch ex As System.IO.FileNotFoundException
                        VELVIVANLogForm.reportException("LoadFDFile file (" & filename & ") not found exception", ex.ToString)
                        Return False
                    Catch ex As Exception
                        VELVIVANLogForm.reportException("LoadFDFile file (" & filename & ") exception", ex.ToString)
                        Return False
                    End Try

                    Try
                        content = file.ReadToEnd()
                    Finally
                        file.Close()
                    End Try
                    ' Strings.Left copes with short content: a file shorter than five characters
                    ' just yields its whole text, which then does not equal "<?xml" and goes to
                    ' decryption.
                    Dim header As String = Strings.Left(content, 5)
                    ' The Lite mode accepts only encrypted files; a plain XML file is refused with
                    ' a message.
                    If header = "<?xml" And OperatingMode = RalnoRo.LicenceFunctions.operatingmode.eaFormLITE Then
                        MsgBox("Form Definition file not valid for eaForms Lite", MsgBoxStyle.Critical Or vbSystemModal Or vbQuestion)
                        Return False
                    End If
                    ' Anything that is not plain XML is treated as encrypted. If decryption
                    ' returns "", a message is shown and the raw text stays in content; that text
                    ' then fails XML parsing, and the parser's Nothing result ends the replacing
                    ' branch with "".
                    If header <> "<?xml" Then
                        Dim myDES As RalnoRo.DES = New RalnoRo.DES(SecretFileKey)
                        Dim decryptedProjectContext As String = myDES.DecryptData(content)
                        If decryptedProjectContext <> "" Then
                            content = decryptedProjectContext
                        Else
                            MsgBox("Failed to read contents from file " & filename, MsgBoxStyle.Critical Or vbSystemModal Or vbQuestion)
                        End If
                    End If
                Else
                    VELVIVANLogForm.info("Definition load - File does not exist, filename = " & filename)
                    Return ""
                End If

            Catch ex As System.IO.FileNotFoundException
                VELVIVANLogForm.info("autoload File not found - so ignoring")
                Return ""
            Catch ex As Exception
                VELVIVANLogForm.reportException("Open auto load file exception", ex.ToString)
                Return ""
            End Try

            If pLoadForms Then
                ' The store is swapped only after a successful parse; a Nothing result keeps the
                ' previous definitions untouched.
                Dim loadedFDs As ArrayList = ConvertXMLStringtoArrayOfFDs(content)
                If loadedFDs Is Nothing Then Return ""
                _FS_Forms = loadedFDs
            Else
                ' In append mode each parsed definition already carries a new number from the
                ' shared SessionID counter, so it cannot share a session number with a definition
                ' already in the store.
                For Each fd As FormDefinition In ConvertXMLStringtoArrayOfFDs(content)
                    _FS_Forms.Add(fd)
                Next
            End If

            Return filename

        Catch ex As Exception
            VELVIVANLogForm.reportException("LoadFDFile exception", ex.ToString)
        End Try
        Return ""

    End Function


#End Region

#Region "form store variables and properties"
    ' note - if storing in and reading from XML use an ID which can be used to identify the form store content once read back in
    Public Enum Destination
        notset
        RT
        Design
        Both
    End Enum

    ''' <summary>
    ''' Shared by every instance and bumped by AddNewFD and once per parsed definition; nothing in
    ''' this class resets it, so session numbers never repeat while the process runs.
    ''' </summary>
    Private Shared SessionID As Integer = 0

    ''' <summary>
    ''' Feeds the validation keys written by saveFDsToFile; an empty value in export mode makes it
    ''' write a notice text instead of a key.
    ''' </summary>
    Public Property RTPassword As String = ""
    Public Property FSFilename As String
    ''' <summary>
    ''' Starts as the Lite mode until the constructor sets it. It decides whether plain XML files
    ''' may load and whether parsed definitions must pass validForm.
    ''' </summary>
    Public Property OperatingMode As LicenceFunctions.operatingmode = LicenceFunctions.operatingmode.eaFormLITE
    ''' <summary>
    ''' Each entry is tried in turn by validForm as a key to decrypt a definition's validation key;
    ''' the constructor replaces this default collection with the caller's.
    ''' </summary>
    Public Property RTPWs As New StringCollection
    ''' <summary>
    ''' Prepended by getRTScript to VBScript bodies; DefaultJScript below plays the same role for
    ''' JScript bodies.
    ''' </summary>
    Public Property DefaultVBScript As String = ""
    Public Property DefaultJScript As String = ""
    ''' <summary>
    ''' Collects readable failure texts during serialisation so saveFDsToFile can show them in one
    ''' message.
    ''' </summary>
    Private SavingMessages As String = ""
    ''' <summary>
    ''' These words double as the heading line of a script; their lengths, 8 and 7, are the counts
    ''' used with Strings.Left in getRTScript.
    ''' </summary>
    Private Const VBScript As String = "VBScript"
    Private Const JScript As String = "JScript"

    ''' <summary>
    ''' List of FormDefinition objects. Its order matters: the lookup methods return the first
    ''' suitable entry, and definitions added by AddNewFD or by an append load go to the end.
    ''' </summary>
    Private _FS_Forms As New ArrayList
    ' Generic forms used as a base for element and connector forms in rich text designer and rich text run time forms
    Private GenericElementForm As FormDefinition
    Private GenericConnectorForm As FormDefinition
    ' Arraylist used to hold forms for access use (must convert from XML to access file system)
    ' Source of form profiles - read from XML text stream eventually saved and read from EA project or some other file

    ' store for form profiles - compiled only at save and load
    ' use to control list of available forms and form names


#End Region
#End Region

    Private culture As System.Globalization.CultureInfo = Nothing
    Friend Sub hello()
        VELVIVANLogForm.info("FormStore loaded")
    End Sub

    ''' <summary>
    ''' The generic forms are built before and after storing the repository, but neither builder
    ''' reads it; the repository is only needed later when inTree looks up parent packages.
    ''' </summary>
    Friend Sub New(pFormStoreMode As LicenceFunctions.operatingmode, pRTPW As StringCollection, pRepository As EA.Repository)

        OperatingMode = pFormStoreMode
        CreateGenericElementForm()
        _Repository = pRepository
        CreateGenericConnectorForm()
        RTPWs = pRTPW
    End Sub
    ''' <summary>
    ''' Empties the definition list only; the generic forms stay, and SessionID keeps counting from
    ''' where it was.
    ''' </summary>
    Friend Sub clear()
        _FS_Forms.Clear()
    End Sub
    ''' <summary>
    ''' Returns the live list rather than a copy, so adding, removing or reordering through the
    ''' result changes the store itself.
    ''' </summary>
    Friend Function FDs() As ArrayList

        Return Me._FS_Forms
    End Function


    ''' <summary>
    ''' Swaps in myFD at the position of the first entry with the same session number, keeping its
    ''' place in the matching order. The entries are read late-bound through ArrayList.Item. The
    ''' result is True even when no entry matched and nothing was replaced.
    ''' </summary>
    Friend Function ReplaceFD(myFD As FormDefinition) As Boolean
        Try
            For i = 0 To _FS_Forms.Count - 1
                If _FS_Forms.Item(i).sessionID = myFD.sessionID Then
                    _FS_Forms.Item(i) = myFD
                    Exit For
                End If
            Next
            Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False

    End Function
    ''' <summary>
    ''' Gives the definition the next session number and stamps every control's FormID with it, so
    ''' controls point at their owning form. The object itself is stored, not a copy.
    ''' </summary>
    Friend Function AddNewFD(myFD As FormDefinition) As Boolean
        Try
            SessionID += 1
            myFD.sessionID = SessionID
            For Each cd As ControlDefinition In myFD.Controls
                cd.FormID = SessionID
            Next
            _FS_Forms.Add(myFD)

            Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException("AddNewFD", ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Removes the first entry with the same session number. Exit For is needed because changing an
    ''' ArrayList during For Each makes the enumerator throw on its next step. True is returned even
    ''' if no entry matched.
    ''' </summary>
    Friend Function DeleteFD(myFD As FormDefinition) As Boolean
        Try
            For Each fd As FormDefinition In _FS_Forms
                If myFD.sessionID = fd.sessionID Then
                    _FS_Forms.Remove(fd)
                    Exit For
                End If
            Next
            Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException("DeleteFD", ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the names sorted with ArrayList's default comparer; duplicate names are kept, and an
    ''' empty store gives an empty list.
    ''' </summary>
    Friend Function getListOfFDs() As ArrayList
        Dim listOfFormNames As New ArrayList
        Try
            For Each fd As FormDefinition In FDs()
                listOfFormNames.Add(fd.Name)
            Next
            listOfFormNames.Sort()

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return listOfFormNames

    End Function

    ''' <summary>
    ''' Returns the first entry with that session number, or Nothing when none exists.
    ''' </summary>
    Friend Function getFDusingSessionID(pSessionID As Integer) As FormDefinition
        Try
            For Each fd As FormDefinition In _FS_Forms
                If fd.sessionID = pSessionID Then Return fd
            Next
        Catch ex As Exception
            VELVIVANLogForm.reportException("getFDusingSessionID exception", ex.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Marks the passed definition active and clears the active flag on every other entry that
    ''' targetMatch says aims at the same type, MDG, ancestor and stereotypes. The flag is set on
    ''' myFD, the object passed in, when an entry with its session number is reached.
    ''' </summary>
    Friend Function setFDActive(myFD As FormDefinition) As Boolean
        Try
            For Each fd As FormDefinition In _FS_Forms ' other active forms with the same element type and target set the active flag to false
                If fd.sessionID = myFD.sessionID Then
                    myFD.isActive = True
                ElseIf targetMatch(fd, myFD) Then
                    fd.isActive = False
                End If
            Next
            Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException("setFDActive exception", ex.ToString)
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Finds a definition by exact name and element type. With no stereotype, the first one that
    ''' has an empty or core MDG stereotype or no stereotypes wins. With stereotypes, each
    ''' stereotype in pST is tried against each candidate: core-MDG definitions match
    ''' case-insensitively on their stereotype list, others need their MDG stereotype to equal it
    ''' exactly.
    ''' </summary>
    Friend Function getFDUsingName(pName As String, pET As String, pST As String) As FormDefinition
        Try
            Dim lListOfStereotypes As ArrayList = VelriNex.TypeConversions.ConvertStereotypesInStringToArrayList(pST)
            Dim hypotheticalMatch As Boolean = False
            Dim closestMatch As FormDefinition = Nothing
            For Each fd As FormDefinition In FDs()
                If fd.Name = pName And fd.ElementType = pET Then
                    ' An empty pST takes the first same-name definition whose MDG stereotype is
                    ' "EA Core Elements" or "", or that has no stereotypes, or whose MDG
                    ' stereotype is Nothing.
                    If pST = "" Then
                        ' form with no stereotype seach for connector forms
                        If fd.MDGStereotype IsNot Nothing Then ' most forms have unused string variable in error - these being converted
                            If fd.MDGStereotype = "EA Core Elements" Or fd.MDGStereotype = "" Or fd.Stereotypes.Count = 0 Then
                                Return fd
                            ElseIf fd.MDGStereotype.Count > 0 Then

                            End If
                        Else
                            Return fd
                        End If
                    ElseIf lListOfStereotypes IsNot Nothing Then
                        For Each stereo As String In lListOfStereotypes
                            If (fd.MDG = "" Or fd.MDG = "EA Core Elements") Then
                                If fd.Stereotypes IsNot Nothing Then
                                    ' if this form is in a stereotype then must have the right SYBPE
                                    If fd.Stereotypes.Count = 0 Then
                                        ' A core-MDG definition with no stereotypes is only a
                                        ' fallback; each such one overwrites closestMatch, so the
                                        ' last one in list order is returned if nothing matches
                                        ' outright.
                                        hypotheticalMatch = True : closestMatch = fd
                                    Else
                                        For Each fdstereo As String In fd.Stereotypes
                                            ' Stereotype names compare case-insensitively here,
                                            ' e.g. "Requirement" matches "requirement".
                                            If stereo.ToLower = fdstereo.ToLower Then
                                                Return fd
                                            End If
                                        Next
                                    End If
                                    ' Check for no types defined - stereotype ELEMENT (or derived) is open form
                                End If
                            Else
                                ' Definitions outside the core MDG need an exact, case-sensitive
                                ' match between the requested stereotype and their MDG stereotype.
                                If stereo = fd.MDGStereotype Then Return fd
                            End If
                        Next
                    End If

                End If
            Next
            If hypotheticalMatch And (Not (closestMatch Is Nothing)) Then Return closestMatch
            hypotheticalMatch = False
        Catch ex As Exception
            VELVIVANLogForm.reportException("getFDusingName exception", ex.ToString)
        End Try
        Return Nothing

    End Function

    ''' <summary>
    ''' Prepends the default script for the script's language. A script starting with "JScript" or
    ''' "VBScript" has that heading removed; any other script counts as VBScript and is kept whole.
    ''' The result is the language word, a line break, the default script, another break and the
    ''' body. For example "JScript" plus a break and "x=1" becomes "JScript", then DefaultJScript,
    ''' then the text after the heading.
    ''' </summary>
    Friend Function getRTScript(pScript As String, pIncludeDefaultScript As Boolean) As String
        Try
            ' When defaults are not wanted, the script comes back exactly as given, heading
            ' included.
            If Not pIncludeDefaultScript Then Return pScript
            ' get language and remove heading
            Dim language As String = VBScript
            Dim scriptWithOutHeading = pScript
            If Strings.Left(pScript, 7) = JScript Then
                language = JScript
                ' InStr is 1-based and Right keeps the last Len minus i characters, so everything
                ' up to and including the first character of the line break is dropped. If there
                ' is no line break, InStr gives 0 and the whole text, heading included, is kept.
                Dim i As Integer = InStr(scriptWithOutHeading, Environment.NewLine)
                scriptWithOutHeading = Strings.Right(scriptWithOutHeading, Len(scriptWithOutHeading) - i)
            ElseIf Strings.Left(pScript, 8) = VBScript Then
                language = VBScript
                Dim i As Integer = InStr(scriptWithOutHeading, Environment.NewLine)
                scriptWithOutHeading = Strings.Right(scriptWithOutHeading, Len(scriptWithOutHeading) - i)
            End If
            Dim sReturn As String = language & vbCrLf
            If language = VBScript Then
                sReturn = sReturn & DefaultVBScript & vbCrLf & scriptWithOutHeading
            ElseIf language = JScript Then
                sReturn = sReturn & DefaultJScript & vbCrLf & scriptWithOutHeading
            End If
            Return sReturn
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Returns the shared generic object itself, so changes a caller makes remain for later
    ''' callers. Any type other than Element or Connector gives Nothing; a missing generic form is
    ''' reported, but Nothing is still returned.
    ''' </summary>
    Friend Function getGenericFormDefinition(pType As EAFFormType) As FormDefinition
        Try

            Select Case pType
                Case EAFFormType.Element
                    If GenericElementForm Is Nothing Then
                        VELVIVANLogForm.reportAppError("Generic element form is nothing!")
                    End If
                    Return Me.GenericElementForm
                Case EAFFormType.Connector
                    If GenericConnectorForm Is Nothing Then
                        VELVIVANLogForm.reportAppError("Generic connector form is nothing!")
                    End If
                    Return Me.GenericConnectorForm
            End Select
        Catch ex As Exception
            VELVIVANLogForm.reportException("get Generic Form Definition exception", ex.ToString)
        End Try
        Return Nothing

    End Function

#Region "Form store private functions"
    ''' <summary>
    ''' Per-form control counter: reset to 0 for each parsed definition, so controls are numbered 1,
    ''' 2, 3 within their form.
    ''' </summary>
    Private controlID As Integer = 0

    Private _Repository As EA.Repository = Nothing
#Region "Generic Coat rack Element form definition Functions"
    ''' <summary>
    ''' Builds a control at the given position and size, adds it to the definition's Controls and
    ''' returns it. Name and Value are both set to the data source, so the element name box is named
    ''' "element.Name"; pName only reaches the constructor. Alignment defaults to "middleleft".
    ''' </summary>
    Private Shared Function addnewControl(pName As String, pControlStereotype As String, pDataSource As String,
                        pFormDefinition As FormDefinition,
                        px As Integer, py As Integer, pw As Integer, ph As Integer, Optional pAlign As String = "middleleft",
                        Optional pPrompt As Boolean = True, Optional pReadOnly As Boolean = False) As ControlDefinition
        Try

            Dim cd As ControlDefinition = New ControlDefinition(pControlStereotype, pName, "", "", "", px, py, pw, ph)
            cd.Value = pDataSource
            cd.Name = pDataSource
            cd.TextAlign = pAlign
            cd.isReadOnly = pReadOnly
            pFormDefinition.Controls.Add(cd)
            Return cd

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return Nothing

    End Function
    ''' <summary>
    ''' Lays out a fixed editor for elements on a 400 by 550 form: Save, Cancel and Detail buttons
    ''' 50 by 20 at y 450, spaced 70 apart from x 170. Three label and text box rows sit at y 10, 40
    ''' and 70, labels at x 10 and boxes at x 120. A 350 by 280 notes box starts at y 130, so it
    ''' ends at y 410, above the buttons.
    ''' </summary>
    Private Sub CreateGenericElementForm()
        ' Note - change these to constant when confirmed (shared constant must be public based on location in file
        Try
            GenericElementForm = New FormDefinition
            GenericElementForm.Name = "Generic"

            GenericElementForm.x = 50
            GenericElementForm.y = 200
            GenericElementForm.Width = 400
            GenericElementForm.Height = 550
            Dim xbefore As Integer = 10
            Dim ybefore As Integer = 10
            Dim xafter As Integer = 120
            Dim yafter As Integer = 10

            Dim stxbefore As Integer = 10
            Dim stybefore As Integer = 40
            Dim stxafter As Integer = 120
            Dim styafter As Integer = 40

            Dim anxbefore As Integer = 10
            Dim anybefore As Integer = 70
            Dim anxafter As Integer = 120
            Dim anyafter As Integer = 70

            Dim x1before As Integer = 10
            Dim oxafter As Integer = 100
            Dim x2before As Integer = 10
            Dim oxafter2 As Integer = 130

            Dim nbw As Integer = 350
            Dim nbh As Integer = 280

            Dim bw As Integer = 50
            Dim bh As Integer = 20

            Dim detailx As Integer = 170
            Dim detaily As Integer = 450

            Dim cancelx As Integer = 240
            Dim cancely As Integer = 450

            Dim savex As Integer = 310
            Dim savey As Integer = 450

            ' Buttons get centred text and pass False for the prompt argument; the value kept in
            ' cd is not used after each call apart from setting label back colours.
            Dim cd As ControlDefinition = addnewControl("Save", "eaformsbutton", "Save", GenericElementForm, savex, savey, bw, bh, "middlecenter", False)
            cd = addnewControl("Cancel", "eaformsbutton", "Cancel", GenericElementForm, cancelx, cancely, bw, bh, "middlecenter", False)
            cd = addnewControl("Detail", "eaformsbutton", "Detail", GenericElementForm, detailx, detaily, bw, bh, "middlecenter", False)

            ' Labels pass "" as alignment instead of the default, and get a white back colour
            ' right after creation.
            cd = addnewControl("Type", "eaformslabel", "Type", GenericElementForm, xbefore, ybefore, 100, 20, "", False)
            cd.BackColor = "FFFFFF"
            ' The two empty arguments keep the default alignment and prompt, so True lands on
            ' read-only; only the type box is read-only, while stereotype and name stay editable.
            cd = addnewControl("New Text box", "eaformstextbox", "element.Type", GenericElementForm, xafter, yafter, 150, 20, , , True)


            cd = addnewControl("Stereotype", "eaformslabel", "Stereotype", GenericElementForm, stxbefore, stybefore, 100, 20, "", False)
            cd.BackColor = "FFFFFF"
            cd = addnewControl("New Text box", "eaformstextbox", "element.Stereotype", GenericElementForm, stxafter, styafter, 150, 20, , , False)


            cd = addnewControl("Element Name", "eaformslabel", "Element Name", GenericElementForm, anxbefore, anybefore, 100, 20, "", False)
            cd.BackColor = "FFFFFF"
            ' align centre aligns to top next line does not align with label definition
            ' if align right then label fteches up to centrally align
            cd = addnewControl("New Text box", "eaformstextbox", "element.Name", GenericElementForm, anxafter, anyafter, 150, 20, , , False)

            cd = addnewControl("New rich Text box", "eaformsrichtextbox", "element.Notes", GenericElementForm, x2before, oxafter2, nbw, nbh, , , False)


            ' The modified stamp takes the time the store was built, through the same date
            ' conversion the rest of the code uses.
            GenericElementForm.Modified = TypeConversions.convertDateToString(Date.Now) ' make sure this is updated
            GenericElementForm.isActive = False
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try


    End Sub
#End Region

#Region "Generic Coat rack Connector form definition Functions"

    ''' <summary>
    ''' Mirrors the element layout but binds the boxes to connector fields and uses a 600-high form
    ''' with the notes box moved to y 150, ending at y 430 above the buttons at y 450. Again only
    ''' the type box is read-only, and the form starts inactive.
    ''' </summary>
    Private Sub CreateGenericConnectorForm()
        ' Note - change these to constant when confirmed
        Try
            GenericConnectorForm = New FormDefinition
            GenericConnectorForm.Name = "Generic"

            GenericConnectorForm.x = 50
            GenericConnectorForm.y = 200
            GenericConnectorForm.Width = 400
            GenericConnectorForm.Height = 600
            Dim xbefore As Integer = 10
            Dim ybefore As Integer = 10
            Dim xafter As Integer = 120
            Dim yafter As Integer = 10

            Dim stxbefore As Integer = 10
            Dim stybefore As Integer = 40
            Dim stxafter As Integer = 120
            Dim styafter As Integer = 40

            Dim anxbefore As Integer = 10
            Dim anybefore As Integer = 70
            Dim anxafter As Integer = 120
            Dim anyafter As Integer = 70

            Dim sx1before As Integer = 10
            Dim sy1before As Integer = 100
            Dim ex1after As Integer = 120
            Dim ey1after As Integer = 100

            Dim x1before As Integer = 10
            Dim oxafter As Integer = 130
            Dim x2before As Integer = 10
            Dim oxafter2 As Integer = 150

            Dim nbw As Integer = 350
            Dim nbh As Integer = 280

            Dim bw As Integer = 50
            Dim bh As Integer = 20

            Dim detailx As Integer = 170
            Dim detaily As Integer = 450

            Dim cancelx As Integer = 240
            Dim cancely As Integer = 450

            Dim savex As Integer = 310
            Dim savey As Integer = 450

            Dim cd As ControlDefinition = addnewControl("Save", "eaformsbutton", "Save", GenericConnectorForm, savex, savey, bw, bh, "middlecenter", False)
            cd = addnewControl("Cancel", "eaformsbutton", "Cancel", GenericConnectorForm, cancelx, cancely, bw, bh, "middlecenter", False)
            cd = addnewControl("Detail", "eaformsbutton", "Detail", GenericConnectorForm, detailx, detaily, bw, bh, "middlecenter", False)

            cd = addnewControl("Type", "eaformslabel", "Type", GenericConnectorForm, xbefore, ybefore, 100, 20, "", False)
            cd.BackColor = "FFFFFF"
            ' Same positional pattern as the element form: the empty arguments keep the default
            ' alignment and prompt, and True makes the connector type box read-only.
            cd = addnewControl("New Text box", "eaformstextbox", "connector.Type", GenericConnectorForm, xafter, yafter, 150, 20, , , True)


            cd = addnewControl("Stereotype", "eaformslabel", "Stereotype", GenericConnectorForm, stxbefore, stybefore, 100, 20, "", False)
            cd.BackColor = "FFFFFF"
            cd = addnewControl("New Text box", "eaformstextbox", "connector.Stereotype", GenericConnectorForm, stxafter, styafter, 150, 20, , , False)


            cd = addnewControl("Connector Name", "eaformslabel", "Connector Name", GenericConnectorForm, anxbefore, anybefore, 100, 20, "", False)
            cd.BackColor = "FFFFFF"
            ' align centre aligns to top next line does not align with label definition
            ' if align right then label fteches up to centrally align
            cd = addnewControl("New Text box", "eaformstextbox", "connector.Name", GenericConnectorForm, anxafter, anyafter, 150, 20, , , False)

            cd = addnewControl("New rich Text box", "eaformsrichtextbox", "connector.Notes", GenericConnectorForm, x2before, oxafter2, nbw, nbh, , , False)


            GenericConnectorForm.Modified = TypeConversions.convertDateToString(Date.Now) ' make sure this is updated
            GenericConnectorForm.isActive = False
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try

    End Sub

#End Region

#Region "Form store - XML load and save functions"
    ''' <summary>
    ''' Builds one XML document: an eaFormProfiles root holding one element per definition, with
    ''' every property as an attribute and a child element holding one element per control. Failures
    ''' inside a definition, a control, an image or a script are added to SavingMessages and
    ''' reported, and the loop moves on. The text returned can therefore be partial, which is why
    ''' saveFDsToFile checks the log counters afterwards.
    ''' </summary>
    Private Function convertArrayOfFDs2XMLString(pArrayOfFormDefinitions As ArrayList, pSaveTrueorExportFalse As Boolean) As String
        ' take a form store and convert into an xml string format for storage in an export file
        Dim lXdoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class()
        Dim xControlAttribute As IXMLDOMAttribute
        Dim xForm As IXMLDOMElement
        Dim xFormAttribute As IXMLDOMAttribute
        Dim xParentContol As IXMLDOMElement
        Try
            With lXdoc
                .async = False
                .validateOnParse = False
                .preserveWhiteSpace = True
                ' Emits the XML declaration first; ImportFDs relies on files starting with "<?xml"
                ' to tell plain XML from encrypted content.
                .appendChild(.createProcessingInstruction("xml", "version='1.0'"))
                Dim lProjectContext As IXMLDOMElement
                .createComment("eaForm Profiles")
                lProjectContext = .appendChild(.createElement("eaFormProfiles"))
                For Each fd As FormDefinition In pArrayOfFormDefinitions
                    Dim lElement As IXMLDOMElement
                    Try
                        ' Element names are cleaned to letters, digits and underscores, e.g. a
                        ' form named "My Form-1" becomes FORM_FOR_MyForm1. Two names that differ
                        ' only in removed characters give the same element name, which the loader
                        ' tolerates because it reads the name from the attribute, not the element.
                        xForm = .createElement(MakeValidElementName("FORM_FOR_" & fd.Name))
                        ' The definition element is attached to the root before its attributes are
                        ' added, so each attribute lands on a node that is already in the
                        ' document.
                        lProjectContext.appendChild(xForm) : xFormAttribute = .createAttribute(cFDVersion)
                        xFormAttribute.nodeValue = fd.FDVersion
                        xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormName) : xFormAttribute.nodeValue = fd.Name : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormVK)
                        xFormAttribute.nodeValue = fd.ValidationKey
                        xForm.setAttributeNode(xFormAttribute)

                        xFormAttribute = .createAttribute(cFormType) : xFormAttribute.nodeValue = fd.EAFormType : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormActiveStatus) : xFormAttribute.nodeValue = fd.isActive : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormReadOnly) : xFormAttribute.nodeValue = fd.isReadOnly : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormUseMetaType) : xFormAttribute.nodeValue = fd.useMetaTypes : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormMDG) : xFormAttribute.nodeValue = fd.MDG : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormElementType) : xFormAttribute.nodeValue = fd.ElementType : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormMDGStereotype) : xFormAttribute.nodeValue = fd.MDGStereotype : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormAncestorStereotype) : xFormAttribute.nodeValue = fd.AncestorStereoType : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormVersion) : xFormAttribute.nodeValue = fd.Version : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormStereoTypes)
                        xFormAttribute.nodeValue = TypeConversions.ConvertArrayOfStereotypesIntoString(fd.Stereotypes)
                        xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormAuthor) : xFormAttribute.nodeValue = fd.Author : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormNotes) : xFormAttribute.nodeValue = fd.Notes : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormModified) : xFormAttribute.nodeValue = fd.Modified : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormText) : xFormAttribute.nodeValue = fd.Tooltip : xForm.setAttributeNode(xFormAttribute)

                        xFormAttribute = .createAttribute(cFormX) : xFormAttribute.nodeValue = fd.x : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormY) : xFormAttribute.nodeValue = fd.y : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormWidth) : xFormAttribute.nodeValue = fd.Width : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormHeight) : xFormAttribute.nodeValue = fd.Height : xForm.setAttributeNode(xFormAttribute)
                        ' The font goes through convertFontToUKString and its style is written
                        ' separately; the loader reapplies the style after all other attributes
                        ' have been read.
                        xFormAttribute = .createAttribute(cFormFont) : xFormAttribute.nodeValue = FontConversions.convertFontToUKString(fd.Font) : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormFontStyle) : xFormAttribute.nodeValue = fd.Font.Style : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormBackColor) : xFormAttribute.nodeValue = fd.BackColor : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormBackImage)
                        Try
                            ' The image is saved in its own raw format and base64 encoded, and the
                            ' attribute is attached only when an image exists. The loader ignores
                            ' values of 10 characters or fewer and images whose leading bytes it
                            ' cannot recognise.
                            If Not (fd.BackImage Is Nothing) Then
                                Dim imageFormat As System.Drawing.Imaging.ImageFormat
                                imageFormat = fd.BackImage.RawFormat
                                fd.BackImage.Tag = "HOW"
                                Dim ms As New MemoryStream
                                Dim lByteArray() As Byte
                                Using ms
                                    fd.BackImage.Save(ms, imageFormat)
                                    lByteArray = ms.ToArray()
                                End Using
                                xFormAttribute.nodeValue = Convert.ToBase64String(lByteArray) : xForm.setAttributeNode(xFormAttribute)
                            End If
                        Catch ex As Exception
                            SavingMessages = SavingMessages & "Failed to save form back image for Form " & fd.Name & " Message: " & ex.ToString & vbCrLf
                            reportException("Failed to save form back image for Form " & fd.Name & " Message: " & ex.ToString)
                        End Try
                        xFormAttribute = .createAttribute(cFormForeColor) : xFormAttribute.nodeValue = fd.ForeColor : xForm.setAttributeNode(xFormAttribute)
                        xFormAttribute = .createAttribute(cFormIncludeDefaultScript) : xFormAttribute.nodeValue = fd.IncludeDefaultScript : xForm.setAttributeNode(xFormAttribute)
                        Try
                            Dim pls As String = fd.PreLoadScript
                            ' Only export mode merges default scripts; save mode keeps the script
                            ' as authored so the designer can edit it without the defaults.
                            If fd.IncludeDefaultScript And Not (pSaveTrueorExportFalse) Then
                                pls = getRTScript(pls, True)
                            End If
                            xFormAttribute = .createAttribute(cPreLoadScript)
                            ' Non-empty scripts become the binary prefix plus base64 of the UTF-8
                            ' bytes, e.g. "MsgBox 1" becomes "dt=bin:base64;TXNnQm94IDE=". The
                            ' test uses the stored script, so an empty pre-load script writes only
                            ' the text prefix even when defaults would have been merged.
                            If fd.PreLoadScript <> "" Then
                                Dim plsArray() As Byte = System.Text.Encoding.UTF8.GetBytes(pls)
                                xFormAttribute.nodeValue = cdtBin & Convert.ToBase64String(plsArray)
                            Else
                                xFormAttribute.nodeValue = cdtText
                            End If
                            xForm.setAttributeNode(xFormAttribute)
                        Catch ex As Exception
                            SavingMessages = SavingMessages & "Failed to convert default value (pre-load script) :" & ex.ToString & " for form " & fd.Name & " Message: " & ex.ToString & vbCrLf
                            reportException("Failed to convert default value (pre-load script) :" & ex.ToString & " for form " & fd.Name & " Message: " & ex.ToString)
                        End Try

                        ' Every control element is placed under one container per definition; the
                        ' loader treats each child of a definition element as such a container.
                        xParentContol = .createElement(MakeValidElementName("CONTROLS_FOR_" & fd.Name))
                        xForm.appendChild(xParentContol)

                        For Each cd As ControlDefinition In fd.Controls
                            Try
                                ' Element names come from control type and name, cleaned the same
                                ' way, e.g. an "eaformsbutton" named "Save" gives
                                ' eaformsbutton_Save.
                                Dim cElementName As String = cd.ControlType.ToString & "_" & cd.Name
                                lElement = .createElement(MakeValidElementName(cElementName))
                                xParentContol.appendChild(lElement)
                                xControlAttribute = .createAttribute(cControlType) : xControlAttribute.nodeValue = cd.ControlType.ToString : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlName)
                                xControlAttribute.nodeValue = cd.Name
                                lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlGUID) : xControlAttribute.nodeValue = cd.GUID : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlText) : xControlAttribute.nodeValue = cd.Text : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlXLocation) : xControlAttribute.nodeValue = cd.x : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlyLocation) : xControlAttribute.nodeValue = cd.y : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlWidth) : xControlAttribute.nodeValue = cd.width : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlHeight) : xControlAttribute.nodeValue = cd.height : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlTabOrder) : xControlAttribute.nodeValue = cd.TabOrder : lElement.setAttributeNode(xControlAttribute)

                                ' Data grid controls store their serialised grid definition in
                                ' place of Value; on load the same attribute is deserialised into
                                ' a DGDefinition once the control type is known.
                                xControlAttribute = .createAttribute(cControlValue) : xControlAttribute.nodeValue = cd.Value
                                If cd.ControlType.ToString = "eaformsdatagrid" Then
                                    Try
                                        xControlAttribute.nodeValue = cd.DGDefinition.Serialise ' need a DGDefinition
                                    Catch ex As Exception
                                        SavingMessages = SavingMessages & "Failed to serialise and save Datagrid: " & cd.Name & " on form " & fd.Name & " Message: " & ex.ToString & vbCrLf
                                        reportException("Failed to serialise and save Datagrid: " & cd.Name & " on form " & fd.Name & " Message: " & ex.ToString)
                                    End Try
                                End If
                                lElement.setAttributeNode(xControlAttribute)

                                xControlAttribute = .createAttribute(cControlDefaultValue)
                                ' Only these four navigation values carry scripts, which are
                                ' base64 encoded behind the binary prefix so line breaks and
                                ' markup survive. Every other default value is stored as plain
                                ' text behind the text prefix, e.g. "abc" becomes
                                ' "dt=text:none;abc".
                                If cd.Value = "Save and run script" Or cd.Value = "Run script and conditionally Save" Or cd.Value = "Run script" Or cd.Value = "Conditional next form" Then
                                    Try
                                        Dim s As String = cd.DefaultValue
                                        If cd.IncludeDefaultScript And Not (pSaveTrueorExportFalse) Then
                                            s = getRTScript(s, True)
                                        End If
                                        Dim sArray() As Byte = System.Text.Encoding.UTF8.GetBytes(s)
                                        xControlAttribute.nodeValue = cdtBin & Convert.ToBase64String(sArray)
                                    Catch ex As Exception
                                        SavingMessages = SavingMessages & "Failed to convert default value on save for control :" & cd.Name & " on form " & fd.Name & " Message: " & ex.ToString & vbCrLf
                                        reportException("Failed to convert default value on save for control :" & cd.Name & " on form " & fd.Name & " Message: " & ex.ToString)
                                    End Try
                                Else
                                    xControlAttribute.nodeValue = cdtText & cd.DefaultValue
                                End If
                                lElement.setAttributeNode(xControlAttribute)

                                xControlAttribute = .createAttribute(cControlBackColor) : xControlAttribute.nodeValue = cd.BackColor : lElement.setAttributeNode(xControlAttribute)
                                Try
                                    xControlAttribute = .createAttribute(cControlBackImage)
                                    ' A control image is written only when present; the loader
                                    ' skips values of 100 characters or fewer.
                                    If Not (cd.BackImage Is Nothing) Then
                                        Dim imageFormat As System.Drawing.Imaging.ImageFormat
                                        imageFormat = cd.BackImage.RawFormat
                                        Dim xclStream As New MemoryStream
                                        Dim xclByteArray() As Byte
                                        Using xclStream
                                            cd.BackImage.Save(xclStream, imageFormat)
                                            xclByteArray = xclStream.ToArray()
                                        End Using
                                        xControlAttribute.nodeValue = Convert.ToBase64String(xclByteArray)
                                        lElement.setAttributeNode(xControlAttribute)
                                    End If
                                Catch ex As Exception
                                    SavingMessages = SavingMessages & "Failed to save back image for control :" & cd.Name & " on form " & fd.Name & " Message: " & ex.ToString & vbCrLf
                                    reportException("Failed to save back image for control :" & cd.Name & " on form " & fd.Name & " Message: " & ex.ToString)
                                End Try
                                xControlAttribute = .createAttribute(cControlForeColor) : xControlAttribute.nodeValue = cd.ForeColor : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlAnchor) : xControlAttribute.nodeValue = cd.Anchor : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlEnabled) : xControlAttribute.nodeValue = cd.Enabled.ToString : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlAutosize) : xControlAttribute.nodeValue = cd.Autosize.ToString : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlBorderStyle) : xControlAttribute.nodeValue = cd.BorderStyle : lElement.setAttributeNode(xControlAttribute)
                                ' build new string for this - just a size and name (do not include newcourie, boldetc normal text!)
                                xControlAttribute = .createAttribute(cControlFont) : If cd.Font IsNot Nothing Then
                                    xControlAttribute.nodeValue = FontConversions.convertFontToUKString(cd.Font)
                                    lElement.setAttributeNode(xControlAttribute)
                                End If
                                xControlAttribute = .createAttribute(cControlTextAlign) : xControlAttribute.nodeValue = cd.TextAlign : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlAllowDrop) : xControlAttribute.nodeValue = cd.AllowDrop.ToString : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlReadOnly) : xControlAttribute.nodeValue = cd.isReadOnly.ToString : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlMandatory) : xControlAttribute.nodeValue = cd.Mandatory.ToString : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlToolTip) : xControlAttribute.nodeValue = cd.ToolTip : lElement.setAttributeNode(xControlAttribute)
                                ' Restore all below eventually outside of coatrack
                                xControlAttribute = .createAttribute(cControlREName) : xControlAttribute.nodeValue = cd.RelatedElementName : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlRET) : xControlAttribute.nodeValue = cd.RelatedElementType : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlREST) : xControlAttribute.nodeValue = cd.RelatedElementStereotype : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlRCT) : xControlAttribute.nodeValue = cd.RelatedConnectorType : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlRCST) : xControlAttribute.nodeValue = cd.RelatedConnectorStereotype : lElement.setAttributeNode(xControlAttribute)

                                xControlAttribute = .createAttribute(cComboListSource) : xControlAttribute.nodeValue = cd.ComboListSource : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cComboListStyle) : xControlAttribute.nodeValue = cd.ComboListStyle : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cComboListSorted) : xControlAttribute.nodeValue = cd.ComboListSorted : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlNextPlace) : xControlAttribute.nodeValue = cd.NextPlace : lElement.setAttributeNode(xControlAttribute)
                                ' add default value script attribute
                                xControlAttribute = .createAttribute(cSaveOnChange) : xControlAttribute.nodeValue = cd.SaveOnChange : lElement.setAttributeNode(xControlAttribute)
                                xControlAttribute = .createAttribute(cControlIncludeDefaultScript) : xControlAttribute.nodeValue = cd.IncludeDefaultScript : lElement.setAttributeNode(xControlAttribute)
                            Catch ex As Exception
                                SavingMessages = SavingMessages & "Failed to save control " & cd.Name & " on form definition " & fd.Name & vbCrLf
                                reportException("Failed to save control " & cd.Name & " on form definition " & fd.Name)
                            End Try
                        Next

                    Catch ex As Exception
                        SavingMessages = SavingMessages & "Failed to save form definition - " & fd.Name & vbCrLf
                        reportException("Failed to save form definition - " & fd.Name)
                    End Try
                Next
            End With
        Catch ex As Exception
            SavingMessages = SavingMessages & "Error in xml save" & ex.ToString & vbCrLf
            info("Error in xml save" & ex.ToString)
        End Try
        ' The document text is returned even when parts failed, since errors were caught above;
        ' callers detect problems through SavingMessages and the log counters.
        Return lXdoc.xml
    End Function
    Private Const cFDVersion As String = "FDVersion"

    Private Const cFormType As String = "FormType"
    Private Const cFormVK As String = "VK"
    Private Const cFormName As String = "fName"
    Private Const cFormMDG As String = "fMDG"
    Private Const cFormElementType As String = "fElementType"
    Private Const cFormStereoTypes As String = "fStereoTypes"
    Private Const cFormMDGStereotype As String = "fMDGStereotype"
    Private Const cFormAncestorStereotype As String = "fAncestor"
    Private Const cFormActiveStatus As String = "fActiveStatus"
    Private Const cFormReadOnly As String = "fReadOnly"
    Private Const cFormGUID As String = "fGUID"
    Private Const cFormDiagramGUID As String = "fDGUID"
    Private Const cFormText As String = "fText"
    Private Const cFormWidth As String = "fWidth"
    Private Const cFormHeight As String = "fHeight"
    Private Const cFormX As String = "fX"
    Private Const cFormY As String = "fY"
    Private Const cFormFont As String = "fFont"
    Private Const cFormFontStyle As String = "fFontStyle"
    Private Const cFormBackColor As String = "fBackColor"
    Private Const cFormForeColor As String = "fForeColor"
    Private Const cFormModified As String = "fModified"
    Private Const cFormBackImage As String = "fBackImage"
    Private Const cFormUseMetaType As String = "fUseMetaType"
    Private Const cFormVersion As String = "fVersion"
    Private Const cFormAuthor As String = "fAuthor"
    Private Const cFormNotes As String = "fNotes"
    Private Const cPreLoadScript As String = "fPLScript"
    Private Const cFormIncludeDefaultScript As String = "fDscript"
    Private Const cControlToolTip As String = "cTip"
    Private Const cFormControls As String = "fControls"
    Private Const cControlType As String = "cType"
    Private Const cControlName As String = "cName"
    Private Const cControlGUID As String = "cGUID"
    Private Const cControlFormGUID As String = "cFormGUID"
    Private Const cControlDiagramGUID As String = "cDiagramGUID"
    Private Const cControlText As String = "cText"
    Private Const cControlXLocation As String = "cx"
    Private Const cControlyLocation As String = "cy"
    Private Const cControlWidth As String = "cWidth"
    Private Const cControlHeight As String = "cHeight"
    Private Const cControlTabOrder As String = "cOrder"
    Private Const cControlEnabled As String = "cEnabled"
    Private Const cControlBackColor As String = "cBackColor"
    Private Const cControlBackImage As String = "cBackIcon"
    Private Const cControlForeColor As String = "cForeColor"
    Private Const cControlAnchor As String = "cAnchor"
    Private Const cControlAutosize As String = "cAutosize"
    Private Const cControlValue As String = "cValue"
    Private Const cControlDefaultValue As String = "cDefault"
    Private Const cControlNextPlace As String = "cNextPlace"
    Private Const cControlBorderStyle As String = "cBorderStyle"
    Private Const cControlFont As String = "cFont"
    Private Const cControlTextAlign As String = "cTextAlign"
    Private Const cControlAllowDrop As String = "cAllowDrop"
    Private Const cControlReadOnly As String = "cReadOnly"
    Private Const cControlMandatory As String = "cMandatory"
    Private Const cControlREName As String = "cREName"
    Private Const cControlRET As String = "cRET"
    Private Const cControlREST As String = "cREST"
    Private Const cControlRCT As String = "cRCT"
    Private Const cControlRCST As String = "cRCST"
    Private Const cComboListSource As String = "ComboListSource"
    Private Const cComboListStyle As String = "ComboListStyle"
    Private Const cComboListSorted As String = "ComboListSorted"
    Private Const cDataGridDefinition As String = "DataGridDefinition"
    Private Const cSaveOnChange As String = "cSOC"
    Private Const cControlIncludeDefaultScript As String = "cDscript"
    ''' <summary>
    ''' The length constants below must equal these prefixes: "dt=bin:base64;" has 14 characters and
    ''' "dt=text:none;" has 13, and the loader strips exactly that many characters.
    ''' </summary>
    Private Const cdtBin As String = "dt=bin:base64;"
    Private Const lcdtBin = 14
    Private Const cdtText As String = "dt=text:none;"
    Private Const lcdtText = 13
    ''' <summary>
    ''' Parses the text into new FormDefinition objects and returns them, or Nothing when the XML
    ''' does not load or an exception escapes. Each second-level node becomes a definition with a
    ''' fresh session number; its attributes are matched by name, and its grandchild nodes become
    ''' controls. Outside the full licence, a definition is kept only if validForm accepts it. Under
    ''' the full licence, an active definition is made inactive when an earlier loaded definition
    ''' already takes its stereotype actively.
    ''' </summary>
    Private Function ConvertXMLStringtoArrayOfFDs(XMLString As String) As ArrayList
        Dim lArrayOfFormDefinitions As New ArrayList

        Dim lXdoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class()
        Try
            With lXdoc
                .async = False

                ' If the text is not well-formed XML, for example still-encrypted content, loadXML
                ' returns False and the method falls through to return Nothing.
                If .loadXML(XMLString) Then
                    culture = CultureInfo.CurrentCulture
                    ' The document's children include the XML declaration, which has no child
                    ' nodes and is skipped by the check below, so only the root element is read.
                    For Each root As IXMLDOMNode In .childNodes ' should only be one root
                        If root.hasChildNodes Then
                            For Each att As Object In root.attributes
                                Debug.Print("Root atttributes = " & att.value)
                            Next
                            For Each nd As IXMLDOMNode In root.childNodes 'gets each form definition in turn
                                controlID = 0
                                Dim myFD As FormDefinition = New FormDefinition
                                ' Defaults that stay when the file lacks the attribute: version 0
                                ' and the element form type.
                                myFD.FDVersion = 0
                                SessionID += 1
                                myFD.sessionID = SessionID
                                myFD.EAFormType = EAFFormType.Element ' default type but expect all to be set at creation

                                Dim fontStyleAttribute As String = ""
                                For Each attrib As IXMLDOMAttribute In nd.attributes ' each form has a list of attributes that apply to that form
                                    Dim fa As String = attrib.nodeName
                                    If fa = cFDVersion Then
                                        myFD.FDVersion = attrib.nodeValue
                                    ElseIf fa = cFormName Then
                                        myFD.Name = attrib.nodeValue
                                    ElseIf fa = cFormVK Then
                                        myFD.ValidationKey = attrib.nodeValue
                                    ElseIf fa = cFormType Then
                                        myFD.EAFormType = attrib.nodeValue
                                        ' A stored type of NotDefined is read as Element, so every
                                        ' loaded definition ends up with a concrete type.
                                        If attrib.nodeValue = EAFFormType.NotDefined Then myFD.EAFormType = EAFFormType.Element ' legacy patch as all set for element
                                    ElseIf fa = cFormActiveStatus Then
                                        myFD.isActive = attrib.nodeValue

                                    ElseIf fa = cFormMDG Then
                                        myFD.MDG = attrib.nodeValue

                                    ElseIf fa = cFormMDGStereotype Then
                                        myFD.MDGStereotype = attrib.nodeValue

                                    ElseIf fa = cFormAncestorStereotype Then
                                        myFD.AncestorStereoType = attrib.nodeValue

                                    ElseIf fa = cFormElementType Then
                                        myFD.ElementType = attrib.nodeValue

                                    ElseIf fa = cFormStereoTypes Then
                                        myFD.Stereotypes = TypeConversions.ConvertStereotypesInStringToArrayList(attrib.nodeValue)

                                    ElseIf fa = cFormGUID Then
                                    ElseIf fa = cFormDiagramGUID Then

                                    ElseIf fa = cFormText Then
                                        myFD.Tooltip = attrib.nodeValue
                                    ElseIf fa = cFormAuthor Then
                                        myFD.Author = attrib.nodeValue
                                    ElseIf fa = cFormNotes Then
                                        myFD.Notes = attrib.nodeValue
                                    ElseIf fa = cFormX Then
                                        ' Int drops the fractional part of the numeric value, e.g.
                                        ' "12.7" gives 12; text that is not a number throws and
                                        ' loses the whole parse.
                                        myFD.x = Int(attrib.nodeValue)
                                    ElseIf fa = cFormY Then
                                        myFD.y = Int(attrib.nodeValue)
                                    ElseIf fa = cFormWidth Then
                                        myFD.Width = Int(attrib.nodeValue)
                                    ElseIf fa = cFormHeight Then
                                        myFD.Height = Int(attrib.nodeValue)

                                    ElseIf fa = cFormFont Then
                                        myFD.Font = FontConversions.ConvertFontInString2SDFontUK(attrib.nodeValue)

                                    ElseIf fa = cFormFontStyle Then
                                        fontStyleAttribute = attrib.nodeValue

                                    ElseIf fa = cFormBackColor Then
                                        myFD.BackColor = attrib.nodeValue
                                    ElseIf fa = cFormBackImage Then

                                        Try
                                            ' Values of 10 characters or fewer are taken as no
                                            ' image; decoded bytes whose leading signature is not
                                            ' recognised are skipped without an error.
                                            If Len(attrib.nodeValue) > 10 Then
                                                Dim bytesFromBase64 As Byte() = Convert.FromBase64String(attrib.nodeValue)
                                                If GetImageFormat(bytesFromBase64) = FS_FormStore.ImageFormat.unknown Then
                                                    ' possibly import flag
                                                Else
                                                    ' The stream wraps the byte array, and Write copies
                                                    ' the same bytes over it, which leaves the position
                                                    ' at the end; resetting the position to 0 lets
                                                    ' FromStream read the image from the start.
                                                    Dim stream As New MemoryStream(bytesFromBase64, 0, bytesFromBase64.Length)
                                                    stream.Write(bytesFromBase64, 0, bytesFromBase64.Length)
                                                    stream.Position = 0
                                                    myFD.BackImage = System.Drawing.Image.FromStream(stream, True)
                                                End If
                                            End If
                                        Catch ex As Exception
                                            reportException("Failed to load back image for form :" & myFD.Name & " Message: " & ex.ToString)

                                        End Try
                                    ElseIf fa = cFormForeColor Then
                                        myFD.ForeColor = attrib.nodeValue
                                    ElseIf fa = cFormModified Then
                                        myFD.Modified = attrib.nodeValue

                                    ElseIf fa = cFormVersion Then
                                        myFD.Version = attrib.nodeValue

                                    ElseIf fa = cFormReadOnly Then
                                        myFD.isReadOnly = attrib.nodeValue
                                    ElseIf fa = cFormIncludeDefaultScript Then
                                        myFD.IncludeDefaultScript = attrib.nodeValue

                                    ElseIf fa = cPreLoadScript Then ' stored as based64 string now - was in correct format
                                        Try
                                            If attrib.nodeValue <> "" Then
                                                ' Three layouts are accepted: the binary prefix
                                                ' followed by base64, the text prefix (read as an
                                                ' empty script whatever follows it), or a bare value
                                                ' decoded as plain base64.
                                                If Strings.Left(attrib.nodeValue, lcdtBin) = cdtBin Then
                                                    Dim pls As String = Strings.Right(attrib.nodeValue, Len(attrib.nodeValue) - lcdtBin)
                                                    Dim plsArray As Byte() = Convert.FromBase64String(pls)
                                                    myFD.PreLoadScript = System.Text.Encoding.UTF8.GetString(plsArray)
                                                ElseIf Strings.Left(attrib.nodeValue, lcdtText) = cdtText Then
                                                    myFD.PreLoadScript = ""
                                                Else
                                                    Dim plsArray As Byte() = Convert.FromBase64String(attrib.nodeValue)
                                                    myFD.PreLoadScript = System.Text.Encoding.UTF8.GetString(plsArray)
                                                End If
                                            Else
                                                myFD.PreLoadScript = ""
                                            End If

                                        Catch ex As Exception
                                            reportException("Failed to load PreLoadscript for form :" & myFD.Name & " Message: " & ex.ToString)
                                        End Try

                                    ElseIf fa = cFormUseMetaType Then
                                        myFD.useMetaTypes = attrib.nodeValue

                                    Else
                                        ' Unknown form attributes are only logged, so files
                                        ' carrying extra attributes still load.
                                        info("Form attributes not covered " & attrib.value) ' should be none
                                    End If
                                Next
                                ' so have a form now - deal with the controls
                                ' deal with the fond style attribute which should have been saved but was not
                                If fontStyleAttribute <> "" Then myFD.Font = New Font(myFD.Font, fontStyleAttribute)
                                If nd.hasChildNodes Then
                                    ' Every child of the definition node is treated as a control
                                    ' container, and every child of that container is read as a
                                    ' control.
                                    For Each cNode As IXMLDOMNode In nd.childNodes ' look for parent control node which is the parent of all control nodes - may or may not have contolsneed to pre-allocate for speed
                                        For Each nc As IXMLDOMNode In cNode.childNodes 'work through each control listed in the XML data file
                                            Dim cd As ControlDefinition = New ControlDefinition

                                            Dim cfontStyleAttribute As String = ""

                                            For Each cAttribute As IXMLDOMAttribute In nc.attributes  ' work through each attribute of a control

                                                Dim ca As String = cAttribute.nodeName


                                                If ca = cControlType Then
                                                    cd.ControlType = CStr(cAttribute.nodeValue)

                                                ElseIf ca = cControlName Then
                                                    cd.Name = CStr(cAttribute.nodeValue)

                                                ElseIf ca = cControlGUID Then
                                                    cd.GUID = CStr(cAttribute.nodeValue)
                                                ElseIf ca = cControlFormGUID Then
                                                ElseIf ca = cControlDiagramGUID Then
                                                ElseIf ca = cControlText Then
                                                    cd.Text = CStr(cAttribute.nodeValue)
                                                ElseIf ca = cControlXLocation Then
                                                    cd.x = CInt(cAttribute.nodeValue)
                                                ElseIf ca = cControlyLocation Then
                                                    cd.y = CInt(cAttribute.nodeValue)
                                                ElseIf ca = cControlWidth Then
                                                    cd.width = CInt(cAttribute.nodeValue)
                                                ElseIf ca = cControlHeight Then
                                                    cd.height = CInt(cAttribute.nodeValue)
                                                ElseIf ca = cControlTabOrder Then
                                                    cd.TabOrder = CInt(cAttribute.nodeValue)
                                                ElseIf ca = cControlEnabled Then
                                                    cd.Enabled = CBool(cAttribute.nodeValue)
                                                ElseIf ca = cControlBackColor Then
                                                    cd.BackColor = CStr(cAttribute.nodeValue)
                                                ElseIf ca = cControlBackImage Then
                                                    Try
                                                        If Len(cAttribute.nodeValue) > 100 Then
                                                            Dim bytesFromBase64 As Byte() = Convert.FromBase64String(cAttribute.nodeValue)
                                                            If GetImageFormat(bytesFromBase64) = FS_FormStore.ImageFormat.unknown Then
                                                                ' possibly import flag
                                                            Else
                                                                Dim stream As New MemoryStream(bytesFromBase64, 0, bytesFromBase64.Length)
                                                                stream.Write(bytesFromBase64, 0, bytesFromBase64.Length)
                                                                stream.Position = 0
                                                                cd.BackImage = System.Drawing.Image.FromStream(stream, True)
                                                            End If
                                                        End If
                                                    Catch ex As Exception
                                                        reportException("Failed to save back image for control :" & cd.Name & " on form " & myFD.Name & " Message: " & ex.ToString)
                                                    End Try
                                                ElseIf ca = cControlForeColor Then
                                                    cd.ForeColor = cAttribute.nodeValue
                                                ElseIf ca = cControlAnchor Then
                                                    cd.Anchor = cAttribute.nodeValue
                                                ElseIf ca = cControlAutosize Then
                                                    cd.Autosize = cAttribute.nodeValue
                                                ElseIf ca = cControlNextPlace Then
                                                    cd.NextPlace = cAttribute.nodeValue

                                                ElseIf ca = cControlValue Then
                                                    ' Data grid decoding relies on cType having been
                                                    ' read before cValue; the serialiser writes the type
                                                    ' attribute first, so that order holds for files it
                                                    ' produced.
                                                    cd.Value = cAttribute.nodeValue
                                                    Try

                                                        If cd.ControlType = "eaformsdatagrid" Then
                                                            Dim lDGDefinition As DGDefinition = New DGDefinition
                                                            lDGDefinition.DeSerialise(cAttribute.nodeValue)
                                                            cd.DGDefinition = lDGDefinition

                                                        End If
                                                    Catch ex As Exception
                                                        reportException("Failed to decode and serialise Datagrid for control:" & cd.Name & " on form " & myFD.Name & " Message: " & ex.ToString)
                                                    End Try

                                                ElseIf ca = cControlDefaultValue Then
                                                    ' Default values use the same three layouts as
                                                    ' pre-load scripts, except that text behind the text
                                                    ' prefix is kept. A bare value is base64 decoded
                                                    ' only when the control's Value, read earlier from
                                                    ' cValue, is one of the four script-bearing
                                                    ' navigation values; otherwise it is taken as it is.
                                                    If Strings.Left(cAttribute.nodeValue, lcdtBin) = cdtBin Then

                                                        Dim s As String = Strings.Right(cAttribute.nodeValue, Len(cAttribute.nodeValue) - lcdtBin)
                                                        Try
                                                            Dim plsArray As Byte() = Convert.FromBase64String(s)
                                                            cd.DefaultValue = System.Text.Encoding.UTF8.GetString(plsArray)
                                                        Catch ex As Exception
                                                            reportException("Failed to convert script on save :" & cd.Name & " on form " & myFD.Name & " Message: " & ex.ToString)

                                                        End Try
                                                    ElseIf Strings.Left(cAttribute.nodeValue, lcdtText) = cdtText Then
                                                        ' eg string must exist
                                                        cd.DefaultValue = Strings.Right(cAttribute.nodeValue, Len(cAttribute.nodeValue) - lcdtText)
                                                    Else
                                                        ' case where not set / changed but the control is a navigation radio script - these can be assumed to be a string script (a convert is possible of course!)
                                                        If cd.Value = "Save and run script" Or cd.Value = "Run script and conditionally Save" Or cd.Value = "Run script" Or cd.Value = "Conditional next form" Then
                                                            Try
                                                                Dim ba As Byte() = Convert.FromBase64String(cAttribute.nodeValue)
                                                                cd.DefaultValue = System.Text.Encoding.UTF8.GetString(ba)
                                                            Catch ex As Exception
                                                                reportException("Failed to convert script on save :" & cd.Name & " on form " & myFD.Name & " Message: " & ex.ToString)
                                                            End Try
                                                        Else
                                                            cd.DefaultValue = cAttribute.nodeValue
                                                        End If
                                                    End If

                                                ElseIf ca = cControlFont Then
                                                    cd.Font = FontConversions.ConvertFontInString2SDFontUK(cAttribute.nodeValue)

                                                ElseIf ca = cControlBorderStyle Then
                                                    cd.BorderStyle = CStr(cAttribute.nodeValue)
                                                ElseIf ca = cControlTextAlign Then
                                                    cd.TextAlign = CStr(cAttribute.nodeValue)
                                                ElseIf ca = cControlAllowDrop Then
                                                    cd.AllowDrop = CBool(cAttribute.nodeValue)
                                                ElseIf ca = cControlReadOnly Then
                                                    cd.isReadOnly = CBool(cAttribute.nodeValue)
                                                ElseIf ca = cControlMandatory Then
                                                    cd.Mandatory = CBool(cAttribute.nodeValue)
                                                ElseIf ca = cControlToolTip Then
                                                    cd.ToolTip = CStr(cAttribute.nodeValue)

                                                ElseIf ca = cControlREName Then
                                                    cd.RelatedElementName = CStr(cAttribute.nodeValue)
                                                ElseIf ca = cControlRET Then
                                                    cd.RelatedElementType = CStr(cAttribute.nodeValue)
                                                ElseIf ca = cControlREST Then
                                                    cd.RelatedElementStereotype = CStr(cAttribute.nodeValue)
                                                ElseIf ca = cControlRCT Then
                                                    cd.RelatedConnectorType = CStr(cAttribute.nodeValue)
                                                ElseIf ca = cControlRCST Then
                                                    cd.RelatedConnectorStereotype = CStr(cAttribute.nodeValue)
                                                ElseIf ca = cComboListSource Then
                                                    cd.ComboListSource = CStr(cAttribute.nodeValue)
                                                ElseIf ca = cComboListStyle Then
                                                    cd.ComboListStyle = CStr(cAttribute.nodeValue)
                                                ElseIf ca = cComboListSorted Then
                                                    cd.ComboListSorted = CBool(cAttribute.nodeValue)
                                                ElseIf ca = cSaveOnChange Then
                                                    cd.SaveOnChange = CBool(cAttribute.nodeValue)
                                                ElseIf ca = cControlIncludeDefaultScript Then
                                                    cd.IncludeDefaultScript = CBool(cAttribute.nodeValue)

                                                Else
                                                    ' Unknown control attributes are reported as
                                                    ' application errors but do not stop the load.
                                                    VELVIVANLogForm.reportAppError("Unknown case in Control profile load" & cAttribute.nodeName & " in form " & myFD.Name)

                                                End If
                                            Next
                                            ' deal with the fond style attribute which should have been saved but was not
                                            If cfontStyleAttribute <> "" Then cd.Font = New Font(cd.Font, cfontStyleAttribute)


                                            ' Controls are numbered in file order within their
                                            ' form, and FormID ties each control to its
                                            ' definition's session number.
                                            controlID += 1
                                            cd.ControlID = controlID
                                            cd.FormID = myFD.sessionID
                                            myFD.Controls.Add(cd)
                                        Next
                                    Next

                                End If
                                ' Any mode other than the full licence, which includes Lite and
                                ' the runtime modes, drops definitions that validForm rejects, so
                                ' without run-time passwords nothing loads in those modes.
                                If OperatingMode <> LicenceFunctions.operatingmode.eaFormFull Then
                                    If Not validForm(myFD) Then
                                        ' do not add form if invalid and not a full licence
                                    ElseIf Not (myFD Is Nothing) Then
                                        lArrayOfFormDefinitions.Add(myFD)
                                    End If

                                Else ' for runtime and lite need to check ifactives, turn off active and match first un-active if appropriate
                                    If Not (myFD Is Nothing) Then
                                        Dim previousActiveFoundFD As Boolean = False
                                        ' Under the full licence only active definitions are
                                        ' checked. The outer loop just confirms some earlier
                                        ' definition is active; the real test searches the list
                                        ' for the first same-type definition carrying each of this
                                        ' definition's stereotypes. If that one is active, this
                                        ' one is switched off, so the earlier definition stays
                                        ' active. A definition with no stereotypes is never
                                        ' switched off here.
                                        If myFD.isActive Then ' check for previous active match
                                            For Each fd As FormDefinition In lArrayOfFormDefinitions
                                                If fd.isActive Then ' do not waste time if false
                                                    Dim matchedFD_FromList As FormDefinition = Nothing ' if the form item has a stereoptype within the form list of forms then there is a match
                                                    For Each asttreotype As String In myFD.Stereotypes
                                                        matchedFD_FromList = returnMatchedForm(lArrayOfFormDefinitions, myFD.EAFormType, myFD.ElementType, asttreotype)
                                                        If Not matchedFD_FromList Is Nothing Then
                                                            If matchedFD_FromList.isActive Then
                                                                myFD.isActive = False
                                                                previousActiveFoundFD = True
                                                                Exit For
                                                            End If
                                                        End If
                                                    Next
                                                    If previousActiveFoundFD Then Exit For
                                                End If

                                            Next
                                            If previousActiveFoundFD Then myFD.isActive = False
                                        End If


                                        lArrayOfFormDefinitions.Add(myFD)
                                    End If
                                End If

                            Next
                        End If
                    Next
                    Return lArrayOfFormDefinitions
                End If

            End With


        Catch ex As Exception
            VELVIVANLogForm.reportException("eaForms Profile ReadFromXMLString exception : ", ex.ToString)
        End Try
        Return Nothing

    End Function

    ''' <summary>
    ''' Keeps ASCII letters, digits and the underscore and drops everything else, e.g.
    ''' "CONTROLS_FOR_Order (v2)" gives CONTROLS_FOR_Orderv2. A failure returns "NOTSET", which is
    ''' still a valid element name.
    ''' </summary>
    Private Function MakeValidElementName(pName As String) As String
        Try
            Dim sb As New System.Text.StringBuilder()
            For Each c As Char In pName
                If (Asc(c) > 64 And Asc(c) < 91) Or
            (Asc(c) > 47 And Asc(c) < 58) Or
            (Asc(c) > 96 And Asc(c) < 123) Or
            Asc(c) = 95 Then
                    sb.Append(c)
                End If
            Next
            Return sb.ToString
        Catch ex As Exception
            Return "NOTSET"
        End Try

    End Function


    ''' <summary>
    ''' Accepts a definition when decrypting its validation key with one of the run-time passwords
    ''' gives exactly its name. With an empty password collection the result is always False. When
    ''' no password fits, the log records the decrypted text and key for each attempt.
    ''' </summary>
    Private Function validForm(pFD As FormDefinition) As Boolean
        Dim errloc As String
        Try
            If RTPWs.Count > 0 Then
                Dim mydeskey As RalnoRo.DES
                Dim validFormName As String
                ' Set to True before the loop so the failure is logged once every password has
                ' been tried; the value returned on failure is still the final False.
                validForm = True
                errloc = ""
                For Each rtpw As String In RTPWs
                    mydeskey = New RalnoRo.DES(rtpw)
                    validFormName = mydeskey.DecryptData(pFD.ValidationKey)
                    errloc = errloc & vbCrLf & "Form name = " & validFormName
                    errloc = errloc & vbCrLf & "Validation key" & pFD.ValidationKey
                    If validFormName = pFD.Name Then
                        info("Valid form loaded '" & pFD.Name & "'", VELVIVANLogForm.VELVIVANLogLevel.High)
                        Return True
                    End If
                Next
                If validForm Then info("Unable to validate Form Definition '" & pFD.Name & "' Form not loaded" & errloc)
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException("eaForms validForm check exception : ", ex.ToString)
        End Try
        Return False
    End Function

#Region "identifying image file type"
    ''' <summary>
    ''' Checks the first bytes against the signature arrays, in order, and returns the first format
    ''' that matches, or unknown. Take returns fewer bytes when the array is shorter than a
    ''' signature, so SequenceEqual fails and short or empty input gives unknown.
    ''' </summary>
    Public Shared Function GetImageFormat(bytes As Byte()) As ImageFormat
        Dim bmp As Byte() = System.Text.Encoding.ASCII.GetBytes("BM")     ' BMP
        Dim gif As Byte() = System.Text.Encoding.ASCII.GetBytes("GIF")    ' GIF
        Dim png As Byte() = New Byte() {137, 80, 78, 71}              ' PNG

        Dim tiff As Byte() = New Byte() {73, 73, 42}                  ' TIFF
        Dim tiff2 As Byte() = New Byte() {77, 77, 42}                 ' TIFF

        Dim jpeg As Byte() = New Byte() {255, 216, 255, 224}          ' jpeg
        Dim jpeg2 As Byte() = New Byte() {255, 216, 255, 225}         ' jpeg canon
        If bmp.SequenceEqual(bytes.Take(bmp.Length)) Then
            Return ImageFormat.bmp
        End If

        If gif.SequenceEqual(bytes.Take(gif.Length)) Then
            Return ImageFormat.gif
        End If

        If png.SequenceEqual(bytes.Take(png.Length)) Then
            Return ImageFormat.png
        End If

        If tiff.SequenceEqual(bytes.Take(tiff.Length)) Then
            Return ImageFormat.tiff
        End If

        If tiff2.SequenceEqual(bytes.Take(tiff2.Length)) Then
            Return ImageFormat.tiff
        End If

        If jpeg.SequenceEqual(bytes.Take(jpeg.Length)) Then
            Return ImageFormat.jpeg
        End If

        If jpeg2.SequenceEqual(bytes.Take(jpeg2.Length)) Then
            Return ImageFormat.jpeg
        End If

        Return ImageFormat.unknown
    End Function

    ''' <summary>
    ''' unknown is the value the loader checks before building an image from decoded bytes.
    ''' </summary>
    Public Enum ImageFormat
        ' image format types used.
        bmp
        jpeg
        gif
        tiff
        png
        unknown

    End Enum

#End Region
#End Region

#End Region
#Region "form store Common Functions for RT and DE (Class)"

    ''' <summary>
    ''' Wraps the connector and reports whether returnActiveMatchedForm finds a definition. Unlike
    ''' getUserFormDefinition, there is no second attempt with the metatype as stereotype.
    ''' </summary>
    Friend Function CheckForFD(pConnector As EA.Connector) As Boolean
        Try

            Dim eaConnector As EAFConnector = New EAFConnector(pConnector)
            If returnActiveMatchedForm(eaConnector) IsNot Nothing Then Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Element version of the same check, again trying only the item's own stereotype.
    ''' </summary>
    Friend Function CheckForFD(pElement As EA.Element) As Boolean
        Try

            Dim eaElement As EAFElement = New EAFElement(pElement)
            If returnActiveMatchedForm(eaElement) IsNot Nothing Then Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Decides whether two definitions aim at the same items: form type, MDG and ancestor
    ''' stereotype must be equal. Under the core or empty MDG, the element types must also match and
    ''' the two must either both have no stereotypes or share one, compared case-sensitively by
    ''' Contains. Under other MDGs, equal MDG stereotypes are enough. For example, two core Class
    ''' forms with stereotypes {"A","B"} and {"B"} match.
    ''' </summary>
    Private Function targetMatch(pAnyFD As FormDefinition, pmyFD As FormDefinition) As Boolean
        Try
            If pAnyFD.EAFormType <> pmyFD.EAFormType Then Return False
            If pAnyFD.MDG <> pmyFD.MDG Then Return False
            If pAnyFD.AncestorStereoType <> pmyFD.AncestorStereoType Then Return False
            If pAnyFD.MDG = "" Or pAnyFD.MDG = "EA Core Elements" Then
                If pAnyFD.ElementType <> pmyFD.ElementType Then Return False

                If pAnyFD.Stereotypes.Count = 0 And pmyFD.Stereotypes.Count = 0 Then Return True

                For Each stereotype As String In pAnyFD.Stereotypes
                    If pmyFD.Stereotypes.Contains(stereotype) Then Return True
                Next

            Else
                If pAnyFD.MDGStereotype = pmyFD.MDGStereotype Then Return True
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException("Common functions : targetMatch exception", ex.ToString)
        End Try
        Return False
    End Function
#End Region

#Region "Access the FormStore for a matched form using a EA item type"

    ''' <summary>
    ''' Tries the item as it is first. If nothing fits, it builds a new wrapper whose Stereotype is
    ''' the item's MetaType and tries again, so definitions keyed on a metatype can match items
    ''' whose stereotype text differs.
    ''' </summary>
    Friend Function getUserFormDefinition(pEAItem As I_EAFormItem) As FormDefinition
        ' loop through user form definitions and select highest ranking definition that is active and return it
        ' items are selected in ranHighest ranking order ie the first match this works through ignoring inactive forms

        Try
            Dim selectedForm As FormDefinition = returnActiveMatchedForm(pEAItem)
            If Not (selectedForm Is Nothing) Then Return selectedForm

            Select Case pEAItem.EAFType
                Case EAFFormType.Connector
                    Dim lItem As EA.Connector = pEAItem.EAFObject
                    Dim lConnector As EAFConnector = New EAFConnector(lItem)
                    lConnector.Stereotype = lItem.MetaType
                    Return returnActiveMatchedForm(lConnector)
                Case EAFFormType.Element
                    Dim lItem As EA.Element = pEAItem.EAFObject
                    Dim lElement As EAFElement = New EAFElement(lItem)
                    lElement.Stereotype = lItem.MetaType
                    Return returnActiveMatchedForm(lElement)
            End Select
        Catch ex As Exception
            VELVIVANLogForm.reportException("getUserFormDefinition exception", ex.ToString)
        End Try
        Return Nothing

    End Function

    ''' <summary>
    ''' Same walk as returnActiveMatchedForm, but the catch-all candidate is the first definition
    ''' with no stereotypes and an empty or "&lt;all&gt;" ancestor, taken regardless of its active
    ''' flag. GoTo skips the stereotype checks for that candidate, and it is returned only when no
    ''' active definition matches on stereotype.
    ''' </summary>
    Private Function returnActiveMatchedForm1(pEAItem As I_EAFormItem) As FormDefinition
        ' look at each form in the list of forms in order (highest first - or lowest)
        ' can only be an element or connector (MDG match not good enough to get to package stereotype check in most cases 
        ' ensure item is of the right type
        ' pEAItem has elementtype, stereotype (maybe package stereotype!) and EA Item (element or connector)
        Try
            Dim lStereotype As String = pEAItem.Stereotype
            Dim [lET] As String = pEAItem.ItemType ' type can be derived - use these functions put in item later
            Dim lRT As EAFFormType = pEAItem.EAFType
            Dim lListOfStereotypes As ArrayList = VelriNex.TypeConversions.ConvertStereotypesInStringToArrayList(lStereotype)
            Dim hypotheticalMatch As Boolean = False
            Dim closestMatch As FormDefinition = Nothing
            For Each afd As FormDefinition In FDs()
                If afd.EAFormType <> lRT Then
                ElseIf afd.ElementType <> [lET] Then
                ElseIf inTreeCheck(pEAItem, afd) Then
                    If Not hypotheticalMatch Then
                        If afd.MDGStereotype = "" Then
                            If Not (afd.Stereotypes Is Nothing) Then
                                If afd.Stereotypes.Count = 0 Then
                                    If afd.AncestorStereoType = "" Or afd.AncestorStereoType = "<all>" Then
                                        hypotheticalMatch = True : closestMatch = afd
                                        GoTo nextformdefinition
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' First loop through all active forms looking for a match - return first match found as forms are checked in the order of creation or imposed using up / Down in the designer
                    If matchingStereotypeEAItem(afd.MDGStereotype, pEAItem) And afd.isActive Then
                        Return afd
                    Else
                        For Each stereotype As String In afd.Stereotypes
                            If matchingStereotypeEAItem(stereotype, pEAItem) And afd.isActive Then
                                ' no need to check for inheritance here
                                ' the next form has a stereotype 
                                Return afd
                            End If
                        Next
                    End If
                End If
nextformdefinition:
            Next
            If hypotheticalMatch And (Not (closestMatch Is Nothing)) Then Return closestMatch
            hypotheticalMatch = False

        Catch ex As Exception
            VELVIVANLogForm.reportException("eaFormStore - return Matched Form Exception", ex.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Walks the definitions in list order, keeping only those with the item's form type and
    ''' element type whose ancestor stereotype is satisfied by the item or a containing package. An
    ''' active definition matching on MDG stereotype or listed stereotype is returned at once.
    ''' Otherwise, a definition with no stereotypes at all is the fallback, ignoring the active
    ''' flag: one with an ancestor stereotype beats one without.
    ''' </summary>
    Private Function returnActiveMatchedForm(pEAItem As I_EAFormItem) As FormDefinition
        ' look at each form in the list of forms in order (highest first - or lowest)
        ' can only be an element or connector (MDG match not good enough to get to package stereotype check in most cases 
        ' ensure item is of the right type
        ' pEAItem has elementtype, stereotype (maybe package stereotype!) and EA Item (element or connector)
        Try
            Dim lStereotype As String = pEAItem.Stereotype
            Dim [lET] As String = pEAItem.ItemType ' type can be derived - use these functions put in item later
            Dim lRT As EAFFormType = pEAItem.EAFType
            Dim lListOfStereotypes As ArrayList = VelriNex.TypeConversions.ConvertStereotypesInStringToArrayList(lStereotype)
            Dim hypotheticalMatch As Boolean = False
            Dim matchedNonActiveMatchBase As FormDefinition = Nothing
            Dim matchedActiveFormBase As Boolean = False
            Dim closestMatch As FormDefinition = Nothing
            For Each afd As FormDefinition In FDs()
                If afd.EAFormType <> lRT Then
                ElseIf afd.ElementType <> [lET] Then
                ElseIf inTreeCheck(pEAItem, afd) Then ' if an element need to check if in tree if a package stereotype otherwise ignore inTree check
                    ' pEA item and form item match
                    If FDStereotypeAll(afd) Then
                        If Not (afd.AncestorStereoType = "") Then
                            ' Each catch-all with an ancestor stereotype overwrites the previous
                            ' one, so the last such definition in list order is the one returned.
                            matchedActiveFormBase = True : closestMatch = afd
                        Else
                            ' element or connector form with no stereotype at all must have an element or connetor selected 
                            If matchedNonActiveMatchBase Is Nothing Then
                                ' Only the first catch-all without an ancestor stereotype is kept,
                                ' so list order decides the plain fallback.
                                hypotheticalMatch = True : matchedNonActiveMatchBase = afd
                            Else
                                ' deeper level check here (will always be at same level as no stereotype and used or not used so deeper not possible to check 
                            End If
                        End If
                    Else
                        If Not (afd.MDGStereotype = "") Then
                            ' An MDG stereotype matches when it equals the item's stereotype or
                            ' its metatype exactly, e.g. a definition for "Risk" matches an item
                            ' whose metatype is "Risk" even if its stereotype text differs.
                            If matchingStereotypeEAItem(afd.MDGStereotype, pEAItem) And afd.isActive Then
                                Return afd
                            End If
                        End If
                        For Each stereotype As String In afd.Stereotypes
                            ' Package stereotypes are managed in this loop - must be set to false 
                            If matchingStereotypeEAItem(stereotype, pEAItem) And afd.isActive Then
                                ' no need to check for inheritance here
                                ' the next form has a stereotype 
                                Return afd
                            End If
                        Next
                    End If
                Else
                    ' pEA item and form item do not match - eg the form is a defined parent stereotype for the item 

                End If
            Next
            ' An ancestor-scoped catch-all wins over a plain one, e.g. a stereotype-free
            ' Requirement form limited to a "System" package tree is used there instead of the
            ' general Requirement form.
            If matchedActiveFormBase And (Not (closestMatch Is Nothing)) Then
                matchedActiveFormBase = False
                Return closestMatch
            End If
            If hypotheticalMatch And (Not (matchedNonActiveMatchBase Is Nothing)) Then
                hypotheticalMatch = False
                Return matchedNonActiveMatchBase
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException("eaFormStore - return Matched Form Exception", ex.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' True only for a definition with an empty MDG stereotype and a stereotype list that exists
    ''' but is empty, which is the catch-all case used in matching.
    ''' </summary>
    Private Function FDStereotypeAll(myForm As FormDefinition) As Boolean
        Try
            If myForm.MDGStereotype = "" Then
                If Not (myForm.Stereotypes Is Nothing) Then
                    If myForm.Stereotypes.Count = 0 Then Return True
                End If
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Exact, case-sensitive comparison against either the stereotype or the metatype, so "risk"
    ''' does not match "Risk".
    ''' </summary>
    Private Function matchingStereotypeEAItem(pStereo As String, pItem As I_EAFormItem) As Boolean
        Try
            If pItem.Stereotype = pStereo Or pItem.MetaType = pStereo Then Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function
    Private Function matchingStereotype(pStereo As String, pItem As EA.Element) As Boolean
        Try
            If pItem.Stereotype = pStereo Or pItem.MetaType = pStereo Then Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Connectors always pass the ancestor test; elements are checked through their containing
    ''' packages.
    ''' </summary>
    Private Function inTreeCheck(pEAItem As I_EAFormItem, pFD As FormDefinition) As Boolean
        Try
            If pEAItem.EAFType <> EAFFormType.Element Then Return True
            Dim lElement As EA.Element = pEAItem.EAFObject

            Return inTree(lElement, pFD)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Walks upward from the element through each package's element until the stereotype matches
    ''' exactly, a package has no element, or the top is reached with PackageID 0.
    ''' </summary>
    Private Function InTreeStereotype(pItem As EA.Element, pAncestorStereoType As String) As Boolean
        Try
            If pAncestorStereoType = pItem.Stereotype Then Return True

            If pItem.PackageID = 0 Then Return False
            Dim lPackage As EA.Package = _Repository.GetPackageByID(pItem.PackageID)
            If lPackage.Element Is Nothing Then Return False ' no parent element
            Return InTreeStereotype(lPackage.Element, pAncestorStereoType)

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' True when the ancestor is empty or "&lt;all&gt;" or "&lt;All&gt;", or when the element or
    ''' any containing package's element matches the ancestor by stereotype or metatype. For
    ''' example, with ancestor "System", an element inside a package whose element has stereotype
    ''' "System" passes. Each step makes one repository lookup, so deep trees cost one lookup per
    ''' level.
    ''' </summary>
    Private Function inTree(pItem As EA.Element, pFD As FormDefinition) As Boolean
        Try

            If pFD.AncestorStereoType = "" Or pFD.AncestorStereoType = "<all>" Or pFD.AncestorStereoType = "<All>" Or matchingStereotype(pFD.AncestorStereoType, pItem) Then Return True

            If pItem.PackageID = 0 Then Return False
            Dim lPackage As EA.Package = _Repository.GetPackageByID(pItem.PackageID)
            If lPackage.Element Is Nothing Then Return False ' no parent element
            Return inTree(lPackage.Element, pFD)

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False

    End Function
    ''' <summary>
    ''' Returns the first definition with the given form type and element type that fits the
    ''' stereotype. An empty stereotype wants a definition without stereotypes; otherwise the
    ''' stereotype must be in the list, compared case-insensitively. Definitions with an empty list
    ''' are skipped when a stereotype is given.
    ''' </summary>
    Private Function returnMatchedForm(pFS As ArrayList, pFormType As EAFFormType, pET As String, pST As String) As FormDefinition
        Try

            For Each fd As FormDefinition In pFS
                If fd.EAFormType <> pFormType Or fd.ElementType <> pET Then
                ElseIf pST = "" Then
                    ' form with no stereotype seach for connector forms
                    If fd.Stereotypes IsNot Nothing Then
                        If fd.Stereotypes.Count = 0 Then ' no stereotype form for a connector element and element not in a package
                            Return fd
                        End If
                    Else ' return un stereotyped (in this loop for connectors and elements not in a package) form
                        Return fd
                    End If
                Else ' return stereotype with subtypes
                    If fd.Stereotypes IsNot Nothing Then
                        If fd.Stereotypes.Count = 0 Then
                        Else
                            For Each afdstereo As String In fd.Stereotypes
                                If pST.ToLower = afdstereo.ToLower Then Return fd
                            Next
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            VELVIVANLogForm.reportException("eaFormStore - return Matched Form Exception", ex.ToString)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Answers whether a definition exists for an exact MDG and form type, a matching element type
    ''' and a stereotype equal, ignoring case, to either the MDG stereotype or a listed stereotype.
    ''' An empty pST therefore finds any such definition whose MDG stereotype is empty.
    ''' </summary>
    Friend Function formAvailable(pFormType As EAFFormType, pMDG As String, pET As String, pST As String) As Boolean
        ' called by user only so links to an item that not must be available
        Try

            For Each fd As FormDefinition In FDs()
                If fd.MDG <> pMDG Or fd.EAFormType <> pFormType Then
                ElseIf fd.ElementType = pET Then ' check type
                    If pST.ToLower = fd.MDGStereotype.ToLower Then Return True

                    If fd.Stereotypes.Count < 1 Then
                        ' do nothing
                    ElseIf Not (fd.Stereotypes Is Nothing) Then
                        ' Stereotype must match
                        For Each stereo As String In fd.Stereotypes
                            If (pST.ToLower = stereo.ToLower) Then Return True
                        Next
                    End If
                End If
            Next
        Catch ex As Exception
            VELVIVANLogForm.reportException("eaFormStore - return Matched Form Exception", ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Lists the names of definitions usable for pFD's element type. When pFD has no stereotypes,
    ''' it takes definitions with an empty MDG stereotype and no listed stereotypes. Otherwise it
    ''' takes, for each of pFD's stereotypes, core-MDG definitions listing it or listing none, and
    ''' other definitions whose MDG stereotype equals it. A name can appear more than once.
    ''' </summary>
    Friend Function FilteredFormNames(pFD As FormDefinition) As ArrayList ' always returns an arraylist
        Dim listOfFormNames As New ArrayList
        Try
            Dim lElementType As String = pFD.ElementType
            Dim lStereotypes As ArrayList = pFD.Stereotypes
            Dim listOfIncludedElementTypeStereotypes As String = "" ' this empty string is the same as no stereotype in the connector / element stereotypeless form for both parent and child forms
            ' need to include parent elements in the MDG and EA Element parent form
            ' so for each stereotype find out all the direct parent forms holding the stereotypes as a a class
            ' and a pre-defined hierarchy (name entry in XML file). In this way for no type connector only forms you can filter out connector only forms when used to link to use case etc.
            If Not (lStereotypes Is Nothing) Then
                If lStereotypes.Count > 0 Then
                    listOfIncludedElementTypeStereotypes = lStereotypes(0)
                End If
            End If

            For Each fd As FormDefinition In FDs()
                If fd.ElementType = lElementType Then
                    ' Only the first stereotype decides this branch. Count on a string counts its
                    ' characters, so this test passes only when the MDG stereotype is "": "EA Core
                    ' Elements" has characters and fails it.
                    If listOfIncludedElementTypeStereotypes = "" And (fd.MDGStereotype = "EA Core Elements" Or fd.MDGStereotype = "") And fd.MDGStereotype.Count = 0 Then ' no stereotype form for a connector 
                        If fd.Stereotypes IsNot Nothing Then
                            If fd.Stereotypes.Count = 0 Then
                                listOfFormNames.Add(fd.Name)
                            End If
                        Else ' no form stereotype access - allow
                            listOfFormNames.Add(fd.Name)
                        End If
                    ElseIf Not (lStereotypes Is Nothing) Then
                        ' Core-MDG definitions with no stereotypes are added once per stereotype
                        ' of pFD, so a definition can be listed twice when pFD has two
                        ' stereotypes.
                        For Each stringStereo As String In lStereotypes ' what forms contain this stereotype as a part of their MDG stereotype or as a class in their list of stereotypes
                            If fd.MDG = "" Or fd.MDG = "EA Core Elements" Then
                                If fd.Stereotypes IsNot Nothing Then
                                    If fd.Stereotypes.Count = 0 Then
                                        listOfFormNames.Add(fd.Name)
                                    Else
                                        For Each formStringStereo As String In fd.Stereotypes
                                            If stringStereo.ToLower = formStringStereo.ToLower Then
                                                listOfFormNames.Add(fd.Name)
                                            End If
                                        Next
                                    End If
                                End If
                            Else
                                If stringStereo = fd.MDGStereotype Then
                                    listOfFormNames.Add(fd.Name)
                                End If
                            End If

                            ' Check for no types defined - stereotype ELEMENT (or derived) is open form
                        Next
                    End If
                End If
            Next
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return listOfFormNames
    End Function

#End Region

End Class
