' Keeps an in-memory list of form definitions, writes it to and reads it from an XML file, and
' picks which definition to show for a given element or connector. Saving runs from SaveFormStore
' through saveFDsToFile into convertArrayOfFDs2XMLString. That method stores each form's settings
' as attributes and each control as a bracketed type tag plus the base64 text of its XmlSerializer
' output. LoadFDs reads a file and ConvertXMLStringtoArrayOfFDs rebuilds the definitions, giving
' each one a fresh number from the shared SessionID counter. The lookups scan the same list,
' preferring an active stereotype match, then a catch-all form scoped by an ancestor stereotype,
' then a plain catch-all form. The mode passed to the constructor decides whether the two built-in
' generic forms are made at once, and how clashing active flags are settled during a load.
Imports System.IO
Imports VelriNex
Imports PririLia

Namespace FormStore
Public Class FS_FormStore

    ''' <summary>
    ''' Cleared at the start of each save and each load, and set only once a usable filename is
    ''' known. After a failed attempt it can hold either an empty string or the name that was tried.
    ''' </summary>
    Private _lastFileNameUsed As String = ""
    ''' <summary>
    ''' Collects readable failure notes during XML conversion. saveFDsToFile clears it before
    ''' converting and shows it to the user when the logger counted problems.
    ''' </summary>
    Private _SavingMessages As String = ""
    ''' <summary>
    ''' The store itself. The session IDs on these definitions are the identity used by ReplaceFD,
    ''' DeleteFD, setFDActive and getFDusingSessionID. LoadFDs in replace mode swaps this whole list
    ''' for a new one.
    ''' </summary>
    Private _FS_Forms As New List(Of FormDefinitions.FormDefinition)

    ''' <summary>
    ''' Returns the name of the file written, or an empty string when nothing was saved.
    ''' pSaveIfTrueorExportIfFalse is passed straight through: True writes every definition as
    ''' stored, and False writes only active ones with their default script folded in. When
    ''' pSaveAsPrompt is set, the dialog's answer replaces pFilename, so an empty answer reaches
    ''' saveFDsToFile and is rejected there.
    ''' </summary>
    Public Function SaveFormStore(pFilename As String, pTitle As String, pSaveIfTrueorExportIfFalse As Boolean, pSaveAsPrompt As Boolean) As String
        Try
            Dim myFilename As String = pFilename

            If pTitle = "" Then pTitle = "save form store"
            ' An empty store is not treated as an error. It is logged and nothing is written, and
            ' no dialog is shown even when a prompt was requested.
            If _FS_Forms.Count < 1 Then
                velvivanLogger.write("No form definitions to save", velvivanLogger.VELVIVANLogLevel.information)
                Return ""
            End If
            If pSaveAsPrompt Then
                myFilename = support.FileFunctions.getSaveAsFilename(pFilename, pTitle, "XML")
            End If
            ' saveFDsToFile catches its own exceptions and signals any failure, including the user
            ' declining to continue, with an empty string, which leads to the message below.
            Dim savedname As String = saveFDsToFile(myFilename, pSaveIfTrueorExportIfFalse)
            If savedname <> "" Then
                Return savedname
            Else
                ' The message reports the filename passed in, not the one chosen in the dialog, so
                ' after a Save As prompt it may name a different file.
                VelriNex.eafMsgBox.say("Failed to save form store using file name " & pFilename, MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, "Filed to save form store")
            End If
        Catch ex As UnauthorizedAccessException
            VelriNex.eafMsgBox.say("The filename specified is not accessible due to permissions - please ensure that a different filename is used", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, "File permission issue")
        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' The value is changed only inside saveFDsToFile and LoadFDs. Callers can read it after a save
    ''' or load to learn which file was involved.
    ''' </summary>
    Public Property lastFilenameUsed As String
        Get
            Return _lastFileNameUsed
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Turns the chosen definitions into XML and lets the user decide whether to go on if
    ''' conversion logged problems. It then keeps any existing file as a timestamped backup and
    ''' writes the new text. Returns pFileName on success. Returns an empty string for an empty
    ''' name, when the user declines, or on any exception, which is logged rather than rethrown.
    ''' </summary>
    Private Function saveFDsToFile(pFileName As String, pSaveIfTrueorExportIfFalse As Boolean) As String
        Try
            _lastFileNameUsed = ""
            Dim myXMLstring As String
            Dim Fds2Save As New ArrayList
            ' Checked before _lastFileNameUsed is set, so a rejected empty name leaves that field
            ' empty.
            If pFileName = "" Then
                VelriNex.eafMsgBox.say("Invalid filename", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, "Save FD no filename specified")
                Return ""
            End If
            _lastFileNameUsed = pFileName
            For Each form As FormDefinitions.FormDefinition In _FS_Forms
                ' When exporting, inactive definitions are skipped; when saving, every definition
                ' is kept whatever its isActive flag. For example, with three forms of which one
                ' is active, a save writes three and an export writes one.
                If Not pSaveIfTrueorExportIfFalse And Not form.isActive Then
                    'ignore forms that are not active if exporting only active forms
                Else
                    Fds2Save.Add(form)
                End If
            Next
            ' The logger's counters are zeroed just before conversion so that any count seen
            ' afterwards comes from this conversion alone. Without the reset, problems logged
            ' earlier in the session would trigger the question below.
            velvivanLogger.ErrorCount = 0
            velvivanLogger.CriticalCount = 0
            velvivanLogger.ExceptionCount = 0
            _SavingMessages = ""
            myXMLstring = convertArrayOfFDs2XMLString(Fds2Save, pSaveIfTrueorExportIfFalse)
            Dim myContinue As Boolean = True
            If velvivanLogger.ErrorCount > 0 Or _
                velvivanLogger.ExceptionCount > 0 Or _
                velvivanLogger.CriticalCount > 0 Then
                ' The counters are zeroed again so that a later save which itself has no problems
                ' does not ask the question a second time.
                velvivanLogger.ErrorCount = 0
                velvivanLogger.CriticalCount = 0
                velvivanLogger.ExceptionCount = 0
                myContinue = False
                ' The notes collected during conversion are shown in the question. Answering No
                ' leaves myContinue False, and the method falls through to return an empty string
                ' without touching the file.
                _SavingMessages = "Error in saving content :- " & vbNewLine & _SavingMessages & "Do you still want to open file?"
                If VelriNex.eafMsgBox.say(_SavingMessages, MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, "Error saving file") = MsgBoxResult.Yes Then
                    myContinue = True
                End If
            End If
            If myContinue Then
                ' An existing target is renamed rather than overwritten. RenameFile takes only a
                ' new file name, so the backup stays in the same folder. Its name is the original
                ' name without extension, then " XML ", then the current time in yyyyMMdd_HHmmssff
                ' form, then .bak, so forms.xml becomes forms XML followed by the stamp and .bak.
                If support.FileFunctions.checkFileExist(pFileName) Then
                    'rename old file
                    Dim fn As String = System.IO.Path.GetFileNameWithoutExtension(pFileName)
                    Dim bakfn As String = fn & " XML " & String.Format("{0:yyyyMMdd_HHmmssff}.bak", DateTime.Now)
                    My.Computer.FileSystem.RenameFile(pFileName, bakfn)
                End If
                Dim sw As System.IO.StreamWriter
                ' Opened with append set to False and UTF-8 encoding, so the file is written
                ' fresh. The Finally releases the handle even if Write throws. In that case the
                ' outer handler logs the exception and no definition is marked saved.
                sw = New StreamWriter(pFileName, False, System.Text.Encoding.UTF8)
                If sw Is Nothing Then
                    velvivanLogger.write("saveContextsToFile failed to save file", velvivanLogger.VELVIVANLogLevel.information)
                    Return ""
                End If
                Try
                    sw.Write(myXMLstring)
                Finally
                    sw.Close()
                End Try
                'save was OK
                For Each fd As FormDefinitions.FormDefinition In Fds2Save
                    ' Only the definitions actually written are marked saved; inactive ones
                    ' skipped by an export keep their previous flag.
                    fd.Saved = True
                Next
                Return pFileName
            End If
        Catch ex As Exception
            velvivanLogger.reportException("Contexts - saveContextsToFile Exception ", ex.ToString)
        End Try
        Return ""
    End Function


    ''' <summary>
    ''' Reads an XML file of definitions and either replaces the store (pLoadForms True, the
    ''' default) or appends to it (False). In append mode the import dialog is always shown first,
    ''' seeded with pFilename. In replace mode pFilename is used directly and pPrompt is not
    ''' consulted. Returns the filename read, or an empty string on any failure.
    ''' </summary>
    Public Function LoadFDs(pFilename As String, pPrompt As Boolean, pTitle As String, Optional pLoadForms As Boolean = True) As String

        ' Cleared first so that a failed load does not leave an earlier file's name behind.
        _lastFileNameUsed = ""
        Dim mouseWaiting As Boolean = False
        Try
            If Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor Then mouseWaiting = True
            Dim myContent As String = ""
            If Not pLoadForms Then
                pFilename = support.FileFunctions.getImportFilename(pFilename, "", pTitle, "XML")
                If Not support.FileFunctions.checkFileExist(pFilename) Then
                    VelriNex.eafMsgBox.say("File does not exist", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, "Import file does not exist")
                    Return ""
                End If
            End If
            ' This check also covers replace mode, where no dialog ran; in append mode it repeats
            ' the check just made.
            If Not support.FileFunctions.checkFileExist(pFilename) Then
                VelriNex.eafMsgBox.say("Import file: '' " & pFilename & " ''" & vbNewLine & "Does not exist", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, "Import file does not exist")
                Return ""
            End If
            Dim streamName As String = ""
            Try
                ' _lastFileNameUsed is set here, before reading, so it holds this name even if
                ' reading or parsing fails later.
                If System.IO.File.Exists(pFilename) Then
                    _lastFileNameUsed = pFilename
                    Dim reader As StreamReader
                    Try
                        ' Any failure to open the file is logged and ends the load.
                        ' FileNotFoundException is caught separately only to give a distinct log
                        ' message.
                        reader = New StreamReader(pFilename)
                    Catch ex As FileNotFoundException
                        velvivanLogger.reportException("LoadFDFile file (" & pFilename & ") not found exception", ex.ToString)
                        Return ""
                    Catch ex As Exception
                        velvivanLogger.reportException("LoadFDFile file (" & pFilename & ") exception", ex.ToString)
                        Return ""
                    End Try
                    ' The whole file is read into memory as one string. The Finally closes the
                    ' reader even when reading throws.
                    Try
                        myContent = reader.ReadToEnd()
                    Finally
                        reader.Close()
                    End Try
                Else
                    ' Reached only if the file disappeared between the earlier existence check and
                    ' this one.
                    velvivanLogger.write("Definition load - File does not exist, filename = " & pFilename, velvivanLogger.VELVIVANLogLevel.information)
                    Return ""
                End If
            Catch ex As FileNotFoundException
                velvivanLogger.reportException("autoload File not found - so ignoring")
                Return ""
            Catch ex As Exception
                velvivanLogger.reportException("Open auto load file exception", ex.ToString)
                Return ""
            End Try

            ' ConvertXMLStringtoArrayOfFDs returns Nothing when the XML does not load or the
            ' conversion throws; in replace mode that leaves the current store intact.
            If pLoadForms Then
                Dim loadedFDs As List(Of FormDefinitions.FormDefinition) = ConvertXMLStringtoArrayOfFDs(myContent)
                If loadedFDs Is Nothing Then Return ""
                ' The list object itself is swapped, so a caller still holding the list returned
                ' earlier by FDs keeps the old one.
                _FS_Forms = loadedFDs
            Else
                'existing FDs so add new ones  to the existing one
                For Each fd As FormDefinitions.FormDefinition In ConvertXMLStringtoArrayOfFDs(myContent)
                    ' Each loaded definition already carries a new session ID from the shared
                    ' counter, so appended ones do not collide with those already stored. If the
                    ' conversion returned Nothing, iterating it throws; the outer handler logs it
                    ' and returns an empty string, and the store is unchanged.
                    _FS_Forms.Add(fd)
                Next
            End If

            Return pFilename
        Catch ex As Exception
            velvivanLogger.reportException("LoadFDFile exception", ex.ToString)
        End Try
        Return ""
    End Function

#Region "Form Store"

    ''' <summary>
    ''' Defaults to Runtime but is always overwritten by the constructor. It decides whether the
    ''' generic forms are built eagerly and how ConvertXMLStringtoArrayOfFDs treats active flags.
    ''' </summary>
    Private _OperatingMode As eaFormsOperatingModes.Modes = eaFormsOperatingModes.Modes.Runtime

    ''' <summary>
    ''' Shared by every instance in the process and only ever incremented, by AddNewFD and once per
    ''' form loaded. Session IDs therefore stay distinct across stores and across repeated loads.
    ''' Nothing resets it.
    ''' </summary>
    Private Shared SessionID As Integer = 0

    ''' <summary>
    ''' Header words that getRTScript looks for at the very start of a script. Their lengths, 8 and
    ''' 7, match the Left calls made there.
    ''' </summary>
    Private Const VBScript As String = "VBScript"
    Private Const JScript As String = "JScript"

    Private culture As System.Globalization.CultureInfo = Nothing

    Private Property OperatingMode As eaFormsOperatingModes.Modes
        Get
            Return _OperatingMode
        End Get
        Set(value As eaFormsOperatingModes.Modes)
            _OperatingMode = value
        End Set
    End Property

#Region "defaults"
    ''' <summary>
    ''' Prepended by getRTScript to VBScript scripts when default code is requested. While it is
    ''' empty, getRTScript still inserts an empty line between the header and the body.
    ''' </summary>
    Private _DefaultVBScript As String = ""
    ''' <summary>
    ''' Default code for VBScript block it will be added at the top of the script element
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DefaultVBScript() As String
        Get
            DefaultVBScript = _DefaultVBScript
        End Get
        Set(ByVal value As String)
            _DefaultVBScript = value
        End Set
    End Property

    ''' <summary>
    ''' The JScript counterpart of DefaultVBScript, used by getRTScript only for scripts whose first
    ''' word is JScript.
    ''' </summary>
    Private _DefaultJScript As String = ""
    ''' <summary>
    ''' Default code for JScript block it will be added at the top of the script element
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DefaultJScript() As String
        Get
            DefaultJScript = _DefaultJScript
        End Get
        Set(ByVal value As String)
            _DefaultJScript = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' test the assembly link it just posts a message
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub hello()
        'test of reference in eaProfile to context class
        velvivanLogger.DebugWrite("FormStore loaded")
    End Sub

    ''' <summary>
    ''' new a context class
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(pFormStoreMode As eaFormsOperatingModes.Modes)
        ' The mode is stored first because ConvertXMLStringtoArrayOfFDs consults it. In Runtime
        ' both generic forms are built now; in other modes they are built on first request by
        ' getGenericFormDefinition.
        OperatingMode = pFormStoreMode
        If pFormStoreMode = eaFormsOperatingModes.Modes.Runtime Then
            CreateGenericElementForm()
            CreateGenericConnectorForm()
        End If
    End Sub

    ''' <summary>
    ''' Purpose is to clean up contexts when moving between eaProfiles
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub clear()
        ' Empties the list in place, so a reference returned earlier by FDs also becomes empty.
        ' The shared SessionID counter and the generic forms are untouched.
        _FS_Forms.Clear()
    End Sub

    ''' <summary>
    '''  Get a list of all FDs
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FDs() As List(Of FormDefinitions.FormDefinition)
        ' Returns the live list rather than a copy. Adding or removing through it changes the
        ' store directly and bypasses AddNewFD's session numbering.
        FDs = _FS_Forms
    End Function
    ''' <summary>
    '''  replace a form definition with a new one based on SEssion ID
    ''' </summary>
    ''' <remarks></remarks>
    Friend Function ReplaceFD(myFD As FormDefinitions.FormDefinition) As Boolean
        ' Puts myFD at the position of the first stored definition with the same session ID, so
        ' list order is kept. Returns True whether or not a match existed, so a definition with an
        ' unknown session ID is simply not stored. Returns False only when an exception is logged.
        Try
            For x As Integer = 0 To _FS_Forms.Count - 1
                If _FS_Forms.Item(x).sessionID = myFD.sessionID Then
                    _FS_Forms.Item(x) = myFD
                    Exit For
                End If
            Next
            Return True
        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString)
        End Try
        Return False
    End Function


    ''' <summary>
    '''  Create a new form definition
    ''' </summary>
    ''' <remarks></remarks>
    Public Function AddNewFD(ByVal myFD As FormDefinitions.FormDefinition) As Boolean
        Try
            ' The number comes from the shared counter: the first definition added in a fresh
            ' process gets 1, the next 2, and loaded forms draw from the same sequence. Every
            ' control is stamped with the same number as its FormID so it can be tied back to this
            ' form.
            SessionID += 1
            myFD.sessionID = SessionID
            For Each myCell As I_ControlProperties In myFD.Controls
                myCell.FormID = SessionID
            Next
            _FS_Forms.Add(myFD)
            Return True
        Catch ex As Exception
            velvivanLogger.reportException("AddNewFD", ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    '''  Delete a form definition
    ''' </summary>
    ''' <remarks></remarks>
    Public Function DeleteFD(ByVal pFD As FormDefinitions.FormDefinition) As Boolean
        Try
            ' Matches on session ID rather than object identity, so a different object carrying
            ' the right number also deletes. Exit For straight after Remove is required, because
            ' continuing a For Each over a List after changing it throws. Returns True even when
            ' nothing matched.
            For Each myFD As FormDefinitions.FormDefinition In _FS_Forms
                If pFD.sessionID = myFD.sessionID Then
                    _FS_Forms.Remove(myFD)
                    Exit For
                End If
            Next
            Return True
        Catch ex As Exception
            velvivanLogger.reportException("DeleteFD", ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    '''  get Form Definition usingSessionID
    ''' </summary>
    ''' <remarks></remarks>
    Public Function getFDusingSessionID(ByVal pSessionID As Integer) As FormDefinitions.FormDefinition
        Try
            ' A linear scan that returns the first definition with that session ID, or Nothing
            ' when none matches. The generic forms are not in the list and cannot be found this
            ' way.
            For Each myFD As FormDefinitions.FormDefinition In _FS_Forms
                If myFD.sessionID = pSessionID Then
                    Return myFD
                End If
            Next
        Catch ex As Exception
            velvivanLogger.reportException("getFDusingSessionID exception", ex.ToString)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Decides whether two definitions compete for the same target, so that only one of them should
    ''' be active. They must share form type, MDG and ancestor stereotype. For a core or empty MDG
    ''' they must also share item type, and either both have no stereotypes or share at least one
    ''' listed stereotype, compared case-sensitively through Contains. For any other MDG an equal
    ''' MDGStereotype is enough. Example: two core forms for the same item type listing A,B and B
    ''' match through B.
    ''' </summary>
    Private Function targetMatch(pAnyFD As FormDefinitions.FormDefinition, pmyFD As FormDefinitions.FormDefinition) As Boolean
        'already same type so only active the same MDG and stereotype
        Try
            If pAnyFD.EAFormType <> pmyFD.EAFormType Then Return False
            If pAnyFD.MDG <> pmyFD.MDG Then Return False
            If pAnyFD.AncestorStereoType <> pmyFD.AncestorStereoType Then Return False
            If pAnyFD.MDG = "" Or pAnyFD.MDG = "EA Core Elements" Then
                'should only check if compared element and stereotype
                If pAnyFD.FormEAItemType <> pmyFD.FormEAItemType Then Return False
                If pAnyFD.Stereotypes.Count = 0 And pmyFD.Stereotypes.Count = 0 Then Return True
                For Each myStereo As String In pAnyFD.Stereotypes
                    If pmyFD.Stereotypes.Contains(myStereo) Then
                        Return True
                    End If
                Next
            Else
                'just check to see if same stereotype
                If pAnyFD.MDGStereotype = pmyFD.MDGStereotype Then Return True
            End If
        Catch ex As Exception
            velvivanLogger.reportException("Common functions : targetMatch exception", ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Walks the store once. A stored entry whose session ID equals pFD's causes pFD itself to be
    ''' flagged active. Every other stored definition that targetMatch pairs with pFD is flagged
    ''' inactive, and definitions that do not compete keep their flags. Returns True unless an
    ''' exception is logged.
    ''' </summary>
    Public Function setFDActive(ByVal pFD As FormDefinitions.FormDefinition) As Boolean
        'purpose is to set this particualr FD to active 
        Try
            For Each myFD As FormDefinitions.FormDefinition In _FS_Forms
                If myFD.sessionID = pFD.sessionID Then
                    pFD.isActive = True
                    ' Continue For skips the targetMatch test for the entry with the same session
                    ' ID, so the form being activated is never compared with itself and switched
                    ' off.
                    Continue For
                ElseIf targetMatch(myFD, pFD) Then
                    'these are match so one set to not active
                    myFD.isActive = False
                End If
            Next
            Return True
        Catch ex As Exception
            velvivanLogger.reportException("setFDActive exception", ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Finds definitions by exact name and item type, then chooses among them by stereotype. pST is
    ''' a CSV list. When it is empty, the first name match that is a core or stereotype-free form is
    ''' returned, or one whose MDGStereotype is Nothing. When stereotypes are given, core or
    ''' empty-MDG forms match case-insensitively on their stereotype list, and other forms match
    ''' case-sensitively on MDGStereotype.
    ''' </summary>
    Public Function getFDUsingName(ByVal pName As String, ByVal pET As String, ByVal pST As String) As FormDefinitions.FormDefinition
        Try
            Dim myST As ArrayList = util.CSVArrayListConversion.convertComplexCSVtoArrayList(pST)
            Dim foundDefault As Boolean = False
            Dim myDefault As FormDefinitions.FormDefinition = Nothing
            For Each form As FormDefinitions.FormDefinition In FDs()
                If form.Name = pName And form.FormEAItemType = pET Then
                    'if no stereotype input return the first form
                    If pST = "" Then
                        ' Forms with an MDG stereotype other than the core name and a non-empty
                        ' stereotype list are passed over. If all same-named forms are like that,
                        ' the method returns Nothing.
                        If form.MDGStereotype IsNot Nothing Then
                            'first find form that has a stereotype
                            If form.MDGStereotype = "EA Core Elements" Or form.MDGStereotype = "" Or form.Stereotypes.Count = 0 Then
                                Return form
                            ElseIf form.MDGStereotype.Count > 0 Then
                                'not a core element
                                'do nothing
                            End If
                        Else
                            Return form
                        End If

                    ElseIf myST IsNot Nothing Then
                        'has a stereotype
                        'element type and form element type the same - then look for stereotype
                        '1. first try to match stereotype at the MDG level and then in form stereotype
                        '2. then match @all form 
                        '3. then anything
                        For Each myStereotype As String In myST
                            ' Each requested stereotype is tried in turn against this form, and
                            ' the first hit returns immediately, so list order decides between
                            ' several matching forms. A core form with no stereotypes is
                            ' remembered as the fallback, and the last such form seen replaces any
                            ' earlier one.
                            If form.MDG = "" Or form.MDG = "EA Core Elements" Then
                                If form.Stereotypes IsNot Nothing Then
                                    If form.Stereotypes.Count = 0 Then
                                        foundDefault = True
                                        myDefault = form
                                    Else
                                        For Each ist As String In form.Stereotypes
                                            If myStereotype.ToLower = ist.ToLower Then
                                                Return form
                                            End If
                                        Next
                                    End If
                                End If
                            Else
                                If myStereotype = form.MDGStereotype Then Return form
                            End If
                        Next
                    End If
                End If
            Next
            ' Reached only when no direct match returned. The default is the last stereotype-free
            ' core form seen during the scan.
            If foundDefault And Not (myDefault Is Nothing) Then Return myDefault
            foundDefault = False
        Catch ex As Exception
            velvivanLogger.reportException("getFDusingName exception", ex.ToString)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' return the VBscript code that will be used at run time
    ''' </summary>
    ''' <param name="pScript"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function getRTScript(pScript As String, pIncludeDefaultScript As Boolean) As String
        ' Builds the script text that is actually run. When default code is wanted, the result is
        ' a header line naming the language, then that language's default code, a newline, then
        ' the caller's script with its own header word removed. A script starting with neither
        ' header is treated as VBScript and kept whole. Example: x = 1 with DefaultVBScript Option
        ' Explicit gives VBScript, newline, Option Explicit, newline, x = 1.
        Try
            If Not pIncludeDefaultScript Then Return pScript

            Dim myScript As String = VBScript
            Dim tempScript As String = pScript

            ' JScript is tested before VBScript, both by exact, case-sensitive prefix. InStr gives
            ' the 1-based position of the first line break. Right keeps only the characters after
            ' that position, so the header word and the character at that position are removed.
            If Left(pScript, 7) = JScript Then
                'JScript block with no default code
                myScript = JScript
                Dim len1 As Integer = InStr(tempScript, Environment.NewLine)
                tempScript = Right(tempScript, Len(tempScript) - len1)
            ElseIf Left(pScript, 8) = VBScript Then
                myScript = VBScript
                Dim len1 As Integer = InStr(tempScript, Environment.NewLine)
                tempScript = Right(tempScript, Len(tempScript) - len1)
            End If

            Dim csScript As String = myScript & vbNewLine
            If myScript = VBScript Then
                csScript &= DefaultVBScript & vbNewLine & tempScript
            ElseIf myScript = JScript Then
                csScript &= DefaultJScript & vbNewLine & tempScript
            End If
            Return csScript

        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Hands out the built-in generic form for elements or connectors, building it on first use
    ''' when the constructor did not. Any other object type returns Nothing. The same instance is
    ''' returned on every call, so changes made by one caller are seen by later callers.
    ''' </summary>
    Public Function getGenericFormDefinition(ByVal pType As VelriNex.velvivanObject.velvivanObjectType) As FormDefinitions.FormDefinition
        Try
            Select Case pType
                Case VelriNex.velvivanObject.velvivanObjectType.element
                    If GenericElementForm Is Nothing Then
                        CreateGenericElementForm()
                        If GenericElementForm Is Nothing Then velvivanLogger.reportApplicationError("Generic element form is nothing!")
                    End If
                    Return GenericElementForm
                Case VelriNex.velvivanObject.velvivanObjectType.connector
                    If GenericConnectorForm Is Nothing Then
                        CreateGenericConnectorForm()
                        If GenericConnectorForm Is Nothing Then velvivanLogger.reportApplicationError("Generic connector form is nothing!")
                    End If
                    Return GenericConnectorForm
            End Select
        Catch ex As Exception
            velvivanLogger.reportException("get Generic Form Definition exception", ex.ToString)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' The built-in fallback form for elements. It is kept outside _FS_Forms, so it is never saved
    ''' or loaded and is never found by the lookup methods.
    ''' </summary>
    Private GenericElementForm As FormDefinitions.FormDefinition

    ''' <summary>
    ''' Lays out a fixed 550 by 650 form at (50, 200). Rows for type, stereotype and name sit at y
    ''' 10, 40 and 70, with labels at x 10 and text boxes at x 220. A 450 by 400 rich text box for
    ''' notes sits at (10, 120). Detail, Cancel and Save buttons run along y 550 at x 50, 175 and
    ''' 300. Each box is bound through Datasource to the matching element field.
    ''' </summary>
    Private Sub CreateGenericElementForm()

        Try
            ' Assigned first, so if a later step throws, the field still holds a partly built form
            ' and getGenericFormDefinition will not rebuild it.
            GenericElementForm = New FormDefinitions.FormDefinition

            GenericElementForm.Name = "Generic"

            'Create default FD
            GenericElementForm.x = 50
            GenericElementForm.y = 200
            GenericElementForm.width = 550
            GenericElementForm.Height = 650

            'add commands
            Dim myLabelPositionX As Integer = 10
            Dim myLabelPositionY As Integer = 10
            Dim myTextPositionX As Integer = 220
            Dim myTextPositionY As Integer = 10

            'add Stereotype text box
            Dim myStereoLabelPositionX As Integer = 10
            Dim myStereoLabelPositionY As Integer = 40
            Dim myStereoTextPositionX As Integer = 220
            Dim myStereoTextPositionY As Integer = 40

            'add Stereotype text box
            Dim myNameLabelPositionX As Integer = 10
            Dim myNameLabelPositionY As Integer = 70
            Dim myNameTextPositionX As Integer = 220
            Dim myNameTextPositionY As Integer = 70

            Dim myNotePositionX As Integer = 10
            Dim myNotePositionY As Integer = 120
            Dim myNoteWidth As Integer = 450
            Dim myNoteHeight As Integer = 400

            Dim myButtonWidth As Integer = 35
            Dim myButtonHeight As Integer = 20

            Dim myDetailPositionX As Integer = 50
            Dim myDetailPositionY As Integer = 550
            Dim myCancelPositionX As Integer = 175
            Dim myCancelPositionY As Integer = 550
            Dim mySavePositionX As Integer = 300
            Dim mySavePositionY As Integer = 550

            Dim mySaveButton As New ControlProperties.ButtonProperties("Save", mySavePositionX, mySavePositionY, myButtonWidth, myButtonHeight)
            mySaveButton.Action = "Save"
            GenericElementForm.AddControlToFD(mySaveButton)
            Dim myCancelButton As New ControlProperties.ButtonProperties("Cancel", myCancelPositionX, myCancelPositionY, myButtonWidth, myButtonHeight)
            myCancelButton.Action = "Cancel"
            GenericElementForm.AddControlToFD(myCancelButton)
            Dim myDetailButton As New ControlProperties.ButtonProperties("Detail", myDetailPositionX, myDetailPositionY, myButtonWidth, myButtonHeight)
            myDetailButton.Action = "Detail"
            GenericElementForm.AddControlToFD(myDetailButton)

            Dim myLTLBL As New ControlProperties.LabelProperties("Type", myLabelPositionX, myLabelPositionY, 200, 20)
            myLTLBL.DisplayText = "Type"
            ' Only the Type label gets the preset background colour, and only the Type text box is
            ' made read-only; stereotype, name and notes stay editable.
            myLTLBL.BackColor = reference.ReferenceControlPresets.eaForms_DefaultFormBackColor
            GenericElementForm.AddControlToFD(myLTLBL)
            Dim myMDESTB As New ControlProperties.TextBoxProperties(VelriNex.velvivanObject.velvivanObjectType.element, "element.Type", myTextPositionX, myTextPositionY, 200, 20)
            myMDESTB.Datasource = "element.Type"
            myMDESTB.isReadOnly = True
            GenericElementForm.AddControlToFD(myMDESTB)

            Dim myLSTLBL As New ControlProperties.LabelProperties("Stereotype", myStereoLabelPositionX, myStereoLabelPositionY, 200, 20)
            myLSTLBL.DisplayText = "Stereotype"
            GenericElementForm.AddControlToFD(myLSTLBL)
            Dim myMDESTBS As New ControlProperties.TextBoxProperties(VelriNex.velvivanObject.velvivanObjectType.element, "element.Stereotype", myStereoTextPositionX, myStereoTextPositionY, 200, 20)
            myMDESTBS.Datasource = "element.Stereotype"
            GenericElementForm.AddControlToFD(myMDESTBS)

            Dim myLMDLBL As New ControlProperties.LabelProperties("Element name", myNameLabelPositionX, myNameLabelPositionY, 200, 20)
            myLMDLBL.DisplayText = "Element name"
            GenericElementForm.AddControlToFD(myLMDLBL)
            Dim myMDETB As New ControlProperties.TextBoxProperties(VelriNex.velvivanObject.velvivanObjectType.element, "element.Name", myNameTextPositionX, myNameTextPositionY, 200, 20)
            myMDETB.Datasource = "element.Name"
            GenericElementForm.AddControlToFD(myMDETB)

            Dim myNote As New ControlProperties.RichTextBoxProperties("New rich Text box", myNotePositionX, myNotePositionY, myNoteWidth, myNoteHeight)
            myNote.Datasource = "element.Notes"
            GenericElementForm.AddControlToFD(myNote)

            ' Marked inactive and stamped with the build time. Because the form sits outside the
            ' store, the flag plays no part in returnActiveMatchedForm.
            GenericElementForm.Modified = util.TimeConversion.convertDateToString(Date.Now)
            GenericElementForm.isActive = False
        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString)
        End Try

    End Sub


    Private GenericConnectorForm As FormDefinitions.FormDefinition

    ''' <summary>
    ''' Same layout as the element form, with every text box's object type and binding switched to
    ''' the connector and the name label reading Connector name.
    ''' </summary>
    Private Sub CreateGenericConnectorForm()

        Try
            ' As with the element form, the field is assigned before the controls are added, so a
            ' failure part-way leaves a partial form that is not rebuilt.
            GenericConnectorForm = New FormDefinitions.FormDefinition

            GenericConnectorForm.Name = "Generic"

            'Create default FD
            GenericConnectorForm.x = 50
            GenericConnectorForm.y = 200
            GenericConnectorForm.width = 550
            GenericConnectorForm.Height = 650

            'add commands
            Dim myLabelPositionX As Integer = 10
            Dim myLabelPositionY As Integer = 10
            Dim myTextPositionX As Integer = 220
            Dim myTextPositionY As Integer = 10

            'add Stereotype text box
            Dim myStereoLabelPositionX As Integer = 10
            Dim myStereoLabelPositionY As Integer = 40
            Dim myStereoTextPositionX As Integer = 220
            Dim myStereoTextPositionY As Integer = 40

            'add Stereotype text box
            Dim myNameLabelPositionX As Integer = 10
            Dim myNameLabelPositionY As Integer = 70
            Dim myNameTextPositionX As Integer = 220
            Dim myNameTextPositionY As Integer = 70

            Dim myNotePositionX As Integer = 10
            Dim myNotePositionY As Integer = 120
            Dim myNoteWidth As Integer = 450
            Dim myNoteHeight As Integer = 400


            Dim myButtonWidth As Integer = 35
            Dim myButtonHeight As Integer = 20

            Dim myDetailPositionX As Integer = 50
            Dim myDetailPositionY As Integer = 550
            Dim myCancelPositionX As Integer = 175
            Dim myCancelPositionY As Integer = 550
            Dim mySavePositionX As Integer = 300
            Dim mySavePositionY As Integer = 550

            Dim mySaveButton As New ControlProperties.ButtonProperties("Save", mySavePositionX, mySavePositionY, myButtonWidth, myButtonHeight)
            mySaveButton.Action = "Save"
            GenericConnectorForm.AddControlToFD(mySaveButton)
            Dim myCancelButton As New ControlProperties.ButtonProperties("Cancel", myCancelPositionX, myCancelPositionY, myButtonWidth, myButtonHeight)
            myCancelButton.Action = "Cancel"
            GenericConnectorForm.AddControlToFD(myCancelButton)
            Dim myDetailButton As New ControlProperties.ButtonProperties("Detail", myDetailPositionX, myDetailPositionY, myButtonWidth, myButtonHeight)
            myDetailButton.Action = "Detail"
            GenericConnectorForm.AddControlToFD(myDetailButton)

            Dim myLTLBL As New ControlProperties.LabelProperties("Type", myLabelPositionX, myLabelPositionY, 200, 20)
            myLTLBL.DisplayText = "Type"
            myLTLBL.BackColor = reference.ReferenceControlPresets.eaForms_DefaultFormBackColor
            GenericConnectorForm.AddControlToFD(myLTLBL)
            Dim myMDESTB As New ControlProperties.TextBoxProperties(VelriNex.velvivanObject.velvivanObjectType.connector, "connector.Type", myTextPositionX, myTextPositionY, 200, 20)
            myMDESTB.Datasource = "connector.Type"
            myMDESTB.isReadOnly = True
            GenericConnectorForm.AddControlToFD(myMDESTB)

            Dim myLSTLBL As New ControlProperties.LabelProperties("Stereotype", myStereoLabelPositionX, myStereoLabelPositionY, 200, 20)
            myLSTLBL.DisplayText = "Stereotype"
            GenericConnectorForm.AddControlToFD(myLSTLBL)
            Dim myMDESTBS As New ControlProperties.TextBoxProperties(VelriNex.velvivanObject.velvivanObjectType.connector, "connector.Stereotype", myStereoTextPositionX, myStereoTextPositionY, 200, 20)
            myMDESTBS.Datasource = "connector.Stereotype"
            GenericConnectorForm.AddControlToFD(myMDESTBS)


            Dim myLMDLBL As New ControlProperties.LabelProperties("Connector name", myNameLabelPositionX, myNameLabelPositionY, 200, 20)
            myLMDLBL.DisplayText = "Connector name"
            GenericConnectorForm.AddControlToFD(myLMDLBL)
            Dim myMDETB As New ControlProperties.TextBoxProperties(VelriNex.velvivanObject.velvivanObjectType.connector, "connector.Name", myNameTextPositionX, myNameTextPositionY, 200, 20)
            myMDETB.Datasource = "connector.Name"
            GenericConnectorForm.AddControlToFD(myMDETB)


            Dim myNote As New ControlProperties.RichTextBoxProperties("New rich Text box", myNotePositionX, myNotePositionY, myNoteWidth, myNoteHeight)
            myNote.Datasource = "connector.Notes"
            GenericConnectorForm.AddControlToFD(myNote)

            GenericConnectorForm.Modified = util.TimeConversion.convertDateToString(Date.Now)
            GenericConnectorForm.isActive = False
        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString)
        End Try

    End Sub


#Region "Save form definitions to file functions"

    ''' <summary>
    ''' Reassigned for each control during both the save and the load conversion.
    ''' </summary>
    Private xml_serializer As System.Xml.Serialization.XmlSerializer
    Private string_writer As StringWriter
    Private string_reader As StringReader
    ''' <summary>
    ''' Reset to 0 at the start of each form read from XML and raised before each control is added.
    ''' Loaded controls are therefore numbered 1, 2, 3 within each form in document order, whatever
    ''' IDs they had when saved.
    ''' </summary>
    Private controlID As Integer = 0

    'used for serialisation to the xml

    Private Const cFormType As String = "FormType"
    ''' <summary>
    ''' Attribute names on each form element. On load, both fVersion and FDVersion are accepted as
    ''' the version. Changing any of these strings stops files written earlier from being read.
    ''' </summary>
    Private Const cFDVersion As String = "FDVersion"
    Private Const cFormName As String = "fName"
    Private Const cFormMDG As String = "fMDG"
    Private Const cFormElementType As String = "fElementType"
    Private Const cFormStereoTypes As String = "fStereoTypes"
    Private Const cFormMDGStereotype As String = "fMDGStereotype"
    Private Const cFormAncestorStereotype As String = "fAncestor"
    Private Const cFormActiveStatus As String = "fActiveStatus"
    Private Const cFormReadOnly As String = "fReadOnly"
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

    ''' <summary>
    ''' cType is the only control attribute written and read here. Its value is the bracketed
    ''' control type followed by the base64 form of the control's XmlSerializer output.
    ''' </summary>
    Private Const cControlType As String = "cType"
    Private Const cControlName As String = "cName"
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
    ''' <summary>
    ''' Prefixes for the pre-load script attribute. lcdtBin and lcdtText are the character lengths
    ''' of these markers, 14 and 13, and must change with them, because the loader cuts exactly that
    ''' many characters before decoding.
    ''' </summary>
    Private Const cdtBin As String = "dt=bin:base64;"
    Private Const lcdtBin As Integer = 14
    Private Const cdtText As String = "dt=text:none;"
    Private Const lcdtText As Integer = 13


    Private Const cControlNextPlace As String = "cNextPlace"
    Private Const cControlBorderStyle As String = "cBorderStyle"
    Private Const cControlFont As String = "cFont"
    Private Const cControlTextAlign As String = "cTextAlign"
    Private Const cControlReadOnly As String = "cReadOnly"
    Private Const cControlMandatory As String = "cMandatory"
    Private Const cControlObject As String = "cControlObject"
    Private Const cControlREName As String = "cREName"
    Private Const cControlRET As String = "cRET"
    Private Const cControlREST As String = "cREST"
    Private Const cControlRCT As String = "cRCT"
    Private Const cControlRCST As String = "cRCST"
    Private Const cControlREGUID As String = "cGUID"
    Private Const cComboListSource As String = "ComboListSource"        'now list values
    Private Const cComboListStyle As String = "ComboListStyle"          'no longer used
    Private Const cComboListSorted As String = "ComboListSorted"
    Private Const cDataGridDefinition As String = "DataGridDefinition"
    Private Const cSaveOnChange As String = "cSOC"
    Private Const cControlIncludeDefaultScript As String = "cDscript"
    ''' <summary>
    ''' the serializer makes the XML
    ''' </summary>
    ''' <remarks></remarks>
    Private Function convertArrayOfFDs2XMLString(ByVal pArrayOfFormDefinitions As ArrayList, ByVal pSaveTrueorExportFalse As Boolean) As String

        ' Builds the XML with the MSXML DOM. A root eaFormProfiles element holds one element per
        ' definition, named FORM_FOR_ plus the sanitised name, carrying the form settings as
        ' attributes and a CONTROLS_FOR_ child with one element per control. Failures are caught
        ' per control, per form and overall; each is added to _SavingMessages and logged. Whatever
        ' was built so far is still returned, so the caller has to check the logger to know
        ' whether the text is complete.
        Dim myDoc As New MSXML2.DOMDocument60
        Dim myFDelement As MSXML2.IXMLDOMElement
        Dim myFDattribute As MSXML2.IXMLDOMAttribute
        Dim myCntrlElement As MSXML2.IXMLDOMElement
        Dim myCntrlAttribute As MSXML2.IXMLDOMAttribute
        Dim _controlsElement As MSXML2.IXMLDOMElement
        Dim myPL As MSXML2.IXMLDOMElement
        Dim myCell As FormDefinitions.FormDefinition
        Try
            ' Synchronous, with no validation and with whitespace kept, so attribute text such as
            ' notes goes out exactly as given.
            myDoc.async = False
            myDoc.validateOnParse = False
            myDoc.preserveWhiteSpace = True

            myDoc.appendChild(myDoc.createProcessingInstruction("xml", "version='1.0'"))
            myDoc.createComment("eaForm Profiles")

            myPL = myDoc.appendChild(myDoc.createElement("eaFormProfiles"))
            'this means it will be saved here
            For Each xf As FormDefinitions.FormDefinition In pArrayOfFormDefinitions
                myCell = xf               'save here
                Try
                    'create an element for each FD
                    myFDelement = myDoc.createElement(MakeValidElementName("FORM_FOR_" & myCell.Name))
                    ' Element names are only labels. The loader takes forms by position and reads
                    ' their attributes, so two forms whose names sanitise to the same string still
                    ' load separately.
                    myPL.appendChild(myFDelement) 'add it into the context section

                    'first save all the core attributes
                    myFDattribute = myDoc.createAttribute(cFormName)
                    myFDattribute.nodeValue = myCell.Name
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormType)
                    myFDattribute.nodeValue = myCell.EAFormType
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormActiveStatus)
                    ' Booleans and numbers are assigned to nodeValue as values and written as text
                    ' such as True or 50. The loader turns them back on assignment or with Int.
                    myFDattribute.nodeValue = myCell.isActive
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormReadOnly)
                    myFDattribute.nodeValue = myCell.isReadOnly
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormUseMetaType)
                    myFDattribute.nodeValue = myCell.useMetaTypes
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormMDG)
                    myFDattribute.nodeValue = myCell.MDG
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormElementType)
                    myFDattribute.nodeValue = myCell.FormEAItemType
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormMDGStereotype)
                    myFDattribute.nodeValue = myCell.MDGStereotype
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormAncestorStereotype)
                    myFDattribute.nodeValue = myCell.AncestorStereoType
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormVersion)
                    myFDattribute.nodeValue = myCell.FDVersion
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormStereoTypes)
                    ' The stereotype list is flattened to one CSV string, and the loader splits it
                    ' with convertComplexCSVtoArrayList, so these two conversions must stay in
                    ' step.
                    myFDattribute.nodeValue = util.CSVArrayListConversion.convertArrayListIntoCSV(myCell.Stereotypes)
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormAuthor)
                    myFDattribute.nodeValue = myCell.Author
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormNotes)
                    myFDattribute.nodeValue = myCell.Notes
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormModified)
                    myFDattribute.nodeValue = myCell.Modified
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormText)
                    myFDattribute.nodeValue = myCell.Tooltip
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormX)
                    myFDattribute.nodeValue = myCell.x
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormY)
                    myFDattribute.nodeValue = myCell.y
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormWidth)
                    myFDattribute.nodeValue = myCell.width
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormHeight)
                    myFDattribute.nodeValue = myCell.Height
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormFont)
                    myFDattribute.nodeValue = util.FontConversions.convertFontToUKString(myCell.Font)
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormFontStyle)
                    ' The style is stored as its numeric value in its own attribute. On load it is
                    ' reapplied after all attributes have been read.
                    myFDattribute.nodeValue = myCell.Font.Style
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormBackColor)
                    myFDattribute.nodeValue = util.ColourConversions.convertSDColorToRGBHEXString(myCell.BackColor)
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormBackImage)
                    Try
                        ' The attribute is attached only when there is an image, so a form without
                        ' one has no fBackImage at all. The image is saved in its own raw format
                        ' and base64-encoded. The loader keeps it only if its leading bytes fit a
                        ' format GetImageFormat recognises.
                        If Not myCell.BackImage Is Nothing Then
                            'Convert image to a byte array
                            Dim imgFormat As System.Drawing.Imaging.ImageFormat = myCell.BackImage.RawFormat
                            myCell.BackImage.Tag = "HOW"
                            Dim byteArray As Byte()
                            Using byteStream As New MemoryStream
                                myCell.BackImage.Save(byteStream, imgFormat)
                                byteArray = byteStream.ToArray()
                            End Using
                            'Convert byte array to base64 string
                            Dim bin64Str As String
                            bin64Str = Convert.ToBase64String(byteArray)
                            myFDattribute.nodeValue = bin64Str
                            myFDelement.setAttributeNode(myFDattribute)
                        End If
                    Catch ex As Exception
                        _SavingMessages &= "Failed to save form back image for Form " & myCell.Name & " Message: " & ex.ToString & vbNewLine
                        velvivanLogger.reportException("Failed to save form back image for Form " & myCell.Name & " Message: " & ex.ToString)
                    End Try

                    myFDattribute = myDoc.createAttribute(cFormForeColor)
                    myFDattribute.nodeValue = util.ColourConversions.convertSDColorToRGBHEXString(myCell.ForeColor)
                    myFDelement.setAttributeNode(myFDattribute)

                    myFDattribute = myDoc.createAttribute(cFormIncludeDefaultScript)
                    myFDattribute.nodeValue = myCell.IncludeDefaultScript
                    myFDelement.setAttributeNode(myFDattribute)

                    Try
                        ' When exporting a form that includes default script, the defaults are
                        ' merged into the stored text now via getRTScript, so the exported file
                        ' carries them. A save keeps the script exactly as edited.
                        Dim _loadScript As String = myCell.PreLoadScript
                        If myCell.IncludeDefaultScript And Not pSaveTrueorExportFalse Then
                            _loadScript = getRTScript(_loadScript, True)
                        End If
                        myFDattribute = myDoc.createAttribute(cPreLoadScript)
                        ' The test is on the stored script, not the merged one, so a form with an
                        ' empty script gets the text marker even when defaults would have been
                        ' added. A non-empty script is written as UTF-8 bytes in base64 after the
                        ' dt=bin:base64; marker, which keeps line breaks and quotes out of the
                        ' attribute text.
                        If myCell.PreLoadScript <> "" Then
                            'content has a script - so need a build in the dt for the type
                            Dim defBinary() As Byte = System.Text.Encoding.UTF8.GetBytes(_loadScript)
                            myFDattribute.nodeValue = cdtBin & Convert.ToBase64String(defBinary)
                        Else
                            'content does not have a script 
                            myFDattribute.nodeValue = cdtText
                        End If
                        myFDelement.setAttributeNode(myFDattribute)
                    Catch ex As Exception
                        _SavingMessages &= "Failed to convert default value (pre-load script) :" & ex.ToString & " for form " & myCell.Name & " Message: " & ex.ToString & vbNewLine
                        velvivanLogger.reportException("Failed to convert default value (pre-load script) :" & ex.ToString & " for form " & myCell.Name & " Message: " & ex.ToString)

                    End Try


                    'Then save the controls into a controls element in the form element
                    _controlsElement = myDoc.createElement(MakeValidElementName("CONTROLS_FOR_" & myCell.Name))
                    myFDelement.appendChild(_controlsElement) 'add it onto the Form section
                    Dim mycontrolname As String
                    Dim myvalue As String
                    Dim typeinfo As String
                    Dim myprefix As String
                    For Each myCntrl As I_ControlProperties In myCell.Controls
                        Try
                            ' The element name is the control type and name, so TextBox and
                            ' element.Name become TextBox_elementName after sanitising. Like the
                            ' form element names, it is ignored on load.
                            mycontrolname = myCntrl.controltype.ToString & "_" & myCntrl.name
                            myCntrlElement = myDoc.createElement(MakeValidElementName(mycontrolname))
                            _controlsElement.appendChild(myCntrlElement) 'add it into the controls section
                            ' A serializer is created for the concrete properties class of each
                            ' control type, because XmlSerializer cannot work through the
                            ' I_ControlProperties interface type.
                            Select Case myCntrl.controltype
                                Case ControlProperties.ControlProperties.ControlTypes.Button
                                    xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.ButtonProperties))

                                Case ControlProperties.ControlProperties.ControlTypes.CheckBox
                                    xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.CheckBoxProperties))

                                Case ControlProperties.ControlProperties.ControlTypes.ComboBox
                                    xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.ComboBoxProperties))

                                Case ControlProperties.ControlProperties.ControlTypes.Label
                                    xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.LabelProperties))

                                Case ControlProperties.ControlProperties.ControlTypes.LinkLabel
                                    xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.LinkLabelProperties))

                                Case ControlProperties.ControlProperties.ControlTypes.ListView
                                    xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.ListViewProperties))

                                Case ControlProperties.ControlProperties.ControlTypes.RichTextBox
                                    xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.RichTextBoxProperties))

                                Case ControlProperties.ControlProperties.ControlTypes.TextBox
                                    xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.TextBoxProperties))

                                Case ControlProperties.ControlProperties.ControlTypes.DataGridView
                                    ' The data grid properties contain nested definition, target
                                    ' and column objects, which are passed as extra types so the
                                    ' serializer can handle them. The loader must pass the same
                                    ' three types.
                                    Dim [overrides](2) As Type
                                    [overrides](0) = GetType(ControlProperties.DGDefinition)
                                    [overrides](1) = GetType(ControlProperties.DGTarget)
                                    [overrides](2) = GetType(ControlProperties.DGColumn)
                                    xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.DataGridViewProperties), [overrides])


                                Case ControlProperties.ControlProperties.ControlTypes.RelatedElement
                                    xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.RelatedElementProperties))

                            End Select
                            ' A new StringWriter per control keeps each control's XML separate.
                            ' Its text is the full serializer output, including an XML
                            ' declaration.
                            string_writer = New StringWriter
                            xml_serializer.Serialize(string_writer, myCntrl)
                            myvalue = string_writer.ToString()
                            string_writer.Close()

                            ' Stored as the type in brackets followed by base64 of the UTF-8
                            ' serializer output, for example [Button] followed by the encoded
                            ' text. The loader reads the type from between the brackets and
                            ' decodes the rest.
                            typeinfo = "[" & myCntrl.controltype.ToString & "]"
                            myprefix = typeinfo & encode(myvalue)
                            myCntrlAttribute = myDoc.createAttribute(cControlType)
                            myCntrlAttribute.nodeValue = myprefix
                            myCntrlElement.setAttributeNode(myCntrlAttribute)
                        Catch ex As Exception
                            ' A failed control is left as an empty element with no cType
                            ' attribute. The loader finds nothing to read there, so that control
                            ' is absent after reloading.
                            _SavingMessages &= "Failed to save control " & myCntrl.name & " on form definition " & myCell.Name & vbNewLine
                            velvivanLogger.reportException("Failed to save control " & myCntrl.name & " on form definition " & myCell.Name)
                        End Try
                    Next
                Catch ex As Exception
                    _SavingMessages &= "Failed to save form definition - " & myCell.Name & vbNewLine
                    velvivanLogger.reportException("Failed to save form definition - " & myCell.Name)
                End Try

            Next

        Catch ex As Exception
            _SavingMessages &= "Error in xml save" & ex.ToString & vbNewLine
            velvivanLogger.write("Error in xml save" & ex.ToString)
        End Try
        ' Returned even after errors; when nothing could be added, the text still contains the
        ' processing instruction and the empty root element.
        convertArrayOfFDs2XMLString = myDoc.xml
    End Function

    ''' <summary>
    ''' Encodes to UTF-8 and then base64, so any character in the serializer's XML survives inside
    ''' an attribute value. decode reverses this exactly and throws on text that is not valid
    ''' base64.
    ''' </summary>
    Private Function encode(pString As String) As String
        Dim encoding As New System.Text.UTF8Encoding
        Dim byteStringForm() As Byte = encoding.GetBytes(pString)
        encode = Convert.ToBase64String(byteStringForm)
    End Function

    Private Function decode(pString As String) As String
        Dim decodedByteArray() As Byte = Convert.FromBase64String(pString)
        Dim encoding As New System.Text.UTF8Encoding
        decode = encoding.GetString(decodedByteArray)
    End Function

    ''' <summary>
    '''  Create an FD from an XML string
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ConvertXMLStringtoArrayOfFDs(XMLString As String) As List(Of FormDefinitions.FormDefinition)
        ' Rebuilds definitions from XML in the layout written by convertArrayOfFDs2XMLString.
        ' Returns Nothing when the text does not parse, or when an exception escapes the
        ' per-attribute handlers, such as invalid base64 in a control or a bad number. Otherwise
        ' returns the list, which is empty if the root has no form elements. Every form gets a
        ' fresh session ID and every control new ControlID and FormID values, so identities stored
        ' in the file are not kept.
        Dim pFDs As New List(Of FormDefinitions.FormDefinition)()
        Dim myDoc As New MSXML2.DOMDocument60
        Try
            myDoc.async = False
            'Load Error auc-268 out of date xml input
            If myDoc.loadXML(XMLString) Then
                culture = System.Globalization.CultureInfo.CurrentCulture
                ' Top-level nodes include the processing instruction, which has no children and is
                ' skipped. Each child of the root element is taken as one form, whatever its
                ' element name.
                For Each myParent As MSXML2.IXMLDOMNode In myDoc.childNodes
                    'the child should be the PL element
                    If myParent.hasChildNodes Then
                        For Each b As Object In myParent.attributes

                        Next
                        'check for child nodes
                        For Each xf As MSXML2.IXMLDOMNode In myParent.childNodes
                            'the child should be the FR element
                            controlID = 0
                            ' Each definition starts with element as its form type, so a form
                            ' element without a FormType attribute loads as an element form.
                            Dim myCell As New FormDefinitions.FormDefinition
                            SessionID += 1
                            myCell.sessionID = SessionID
                            myCell.EAFormType = VelriNex.velvivanObject.velvivanObjectType.element
                            'define the variables for each FD
                            Dim myStyle As String = ""

                            For Each myAttributeNode As MSXML2.IXMLDOMAttribute In xf.attributes
                                Select Case myAttributeNode.nodeName
                                    Case cFormVersion, cFDVersion
                                        ' Versions below 1.2 are not copied, which leaves the
                                        ' definition's starting version. The comparison relies on
                                        ' late-bound conversion of the attribute text to a number.
                                        If myAttributeNode.nodeValue < 1.2 Then
                                        Else
                                            myCell.FDVersion = myAttributeNode.nodeValue
                                        End If
                                    Case cFormName
                                        myCell.Name = myAttributeNode.nodeValue

                                    Case cFormType
                                        myCell.EAFormType = myAttributeNode.nodeValue
                                        ' A stored type of temp is turned into element, so no
                                        ' loaded definition keeps that type.
                                        If myAttributeNode.nodeValue = VelriNex.velvivanObject.velvivanObjectType.temp Then
                                            myCell.EAFormType = VelriNex.velvivanObject.velvivanObjectType.element
                                        End If
                                    Case cFormActiveStatus
                                        ' isActive, isReadOnly, useMetaTypes and
                                        ' IncludeDefaultScript are assigned straight from the
                                        ' attribute text. This relies on conversion of the True
                                        ' and False strings written by the save side.
                                        myCell.isActive = myAttributeNode.nodeValue

                                    Case cFormMDG
                                        myCell.MDG = myAttributeNode.nodeValue

                                    Case cFormMDGStereotype
                                        myCell.MDGStereotype = myAttributeNode.nodeValue

                                    Case cFormAncestorStereotype
                                        myCell.AncestorStereoType = myAttributeNode.nodeValue

                                    Case cFormElementType
                                        myCell.FormEAItemType = myAttributeNode.nodeValue

                                    Case cFormStereoTypes
                                        myCell.Stereotypes = util.CSVArrayListConversion.convertComplexCSVtoArrayList(myAttributeNode.nodeValue)

                                    Case cFormText
                                        myCell.Tooltip = myAttributeNode.nodeValue

                                    Case cFormAuthor
                                        myCell.Author = myAttributeNode.nodeValue

                                    Case cFormNotes
                                        myCell.Notes = myAttributeNode.nodeValue

                                    Case cFormX
                                        ' Int rounds down, so a stored 50.7 becomes 50. Text that
                                        ' is not numeric throws; with no inner handler here, that
                                        ' ends the whole conversion.
                                        myCell.x = Int(myAttributeNode.nodeValue)

                                    Case cFormY
                                        myCell.y = Int(myAttributeNode.nodeValue)

                                    Case cFormWidth
                                        myCell.width = Int(myAttributeNode.nodeValue)

                                    Case cFormHeight
                                        myCell.Height = Int(myAttributeNode.nodeValue)

                                    Case cFormFont
                                        myCell.Font = util.FontConversions.convertFontInString2SDFontUK(myAttributeNode.nodeValue)

                                    Case cFormFontStyle
                                        myStyle = myAttributeNode.nodeValue

                                    Case cFormBackColor
                                        myCell.BackColor = util.ColourConversions.convertHexRGBtoSDColor(myAttributeNode.nodeValue)

                                    Case cFormBackImage
                                        Try
                                            ' Values of ten characters or fewer are treated as no
                                            ' image. Continue For, used when the format is
                                            ' unknown, moves on to the next form attribute. The
                                            ' image is dropped without a log entry while the rest
                                            ' of the form still loads.
                                            If Len(myAttributeNode.nodeValue) > 10 Then
                                                'image persisted
                                                Dim ByteData() As Byte = Convert.FromBase64String(myAttributeNode.nodeValue)
                                                'check the image format - if not a supported format then ignore
                                                Dim imgFormat As ImageFormat = GetImageFormat(ByteData)
                                                If imgFormat = ImageFormat.unknown Then
                                                    Continue For
                                                End If

                                                ' The stream wraps the decoded bytes, is written
                                                ' with the same bytes and rewound. It is not closed
                                                ' here, which Image.FromStream requires for as long
                                                ' as the image is in use.
                                                Dim srm As New System.IO.MemoryStream(ByteData, 0, ByteData.Length)
                                                srm.Write(ByteData, 0, ByteData.Length)
                                                srm.Position = 0
                                                myCell.BackImage = System.Drawing.Image.FromStream(srm, True)
                                            End If
                                        Catch ex As Exception
                                            velvivanLogger.reportException("Failed to load back image for form :" & myCell.Name & " Message: " & ex.ToString)
                                        End Try

                                    Case cFormForeColor
                                        myCell.ForeColor = util.ColourConversions.convertHexRGBtoSDColor(myAttributeNode.nodeValue)

                                    Case cFormModified
                                        myCell.Modified = myAttributeNode.nodeValue

                                    Case cFormReadOnly
                                        myCell.isReadOnly = myAttributeNode.nodeValue

                                    Case cFormIncludeDefaultScript
                                        myCell.IncludeDefaultScript = myAttributeNode.nodeValue

                                    Case cPreLoadScript
                                        Try
                                            myCell.PreLoadScript = ""
                                            If myAttributeNode.nodeValue <> "" Then
                                                ' Three stored forms are accepted: the
                                                ' dt=bin:base64; marker followed by base64, the
                                                ' dt=text:none; marker meaning no script, or bare
                                                ' base64 with no marker. Decoding failures are
                                                ' logged and leave the script empty, and the rest of
                                                ' the form still loads.
                                                If Left(myAttributeNode.nodeValue, lcdtBin) = cdtBin Then
                                                    Dim myEnc As String = Right(myAttributeNode.nodeValue, Len(myAttributeNode.nodeValue) - lcdtBin)
                                                    Dim decodedByteArray() As Byte = Convert.FromBase64String(myEnc)
                                                    myCell.PreLoadScript = System.Text.Encoding.UTF8.GetString(decodedByteArray)
                                                ElseIf Left(myAttributeNode.nodeValue, lcdtText) = cdtText Then
                                                    myCell.PreLoadScript = ""
                                                Else
                                                    'type recorded may be text - so assume text
                                                    Dim decodedByteArray() As Byte = Convert.FromBase64String(myAttributeNode.nodeValue)
                                                    myCell.PreLoadScript = System.Text.Encoding.UTF8.GetString(decodedByteArray)

                                                End If
                                            End If
                                        Catch ex As Exception
                                            velvivanLogger.reportException("Failed to load PreLoadscript for form :" & myCell.Name & " Message: " & ex.ToString)
                                        End Try

                                    Case cFormUseMetaType
                                        myCell.useMetaTypes = myAttributeNode.nodeValue
                                    Case Else
                                        ' Unknown form attributes are only written to the debug
                                        ' log, so files carrying extra attributes still load.
                                        velvivanLogger.DebugWrite("Form attributes not covered " & myAttributeNode.value)
                                End Select

                            Next

                            ' Applied after the attribute loop because the font and its style can
                            ' arrive in either order. CInt turns the stored number back into
                            ' FontStyle flags. If no font attribute was read, the style is applied
                            ' to whatever Font the new definition started with.
                            If myStyle <> "" Then myCell.Font = New System.Drawing.Font(myCell.Font, CInt(myStyle))

                            ' Each child of a form element is treated as a controls section and
                            ' each of its children as one control. Only the cType attribute of a
                            ' control element is acted on.
                            If xf.hasChildNodes Then
                                'now looking for form definitions
                                For Each myTopControlSection As MSXML2.IXMLDOMNode In xf.childNodes
                                    'process each control within the form.
                                    For Each myControlAttributesNode As MSXML2.IXMLDOMNode In myTopControlSection.childNodes
                                        Dim myStrAttribute As String = ""

                                        For Each myAttributeNode As MSXML2.IXMLDOMAttribute In myControlAttributesNode.attributes
                                            Select Case myAttributeNode.nodeName
                                                Case cControlType
                                                    'the remainder of the string is XML for creation of control
                                                    Dim tInfo As String = myAttributeNode.nodeValue
                                                    Dim prefix As String = Left(tInfo, 1)

                                                    ' Values that do not start with a bracket are
                                                    ' skipped without a log entry.
                                                    If prefix <> "[" Then
                                                        Continue For
                                                    End If

                                                    'new method uses a type with a [] delimeted block at the beinning
                                                    Dim i As Integer = InStr(tInfo, "]")
                                                    ' The closing bracket must be within the first 20
                                                    ' characters, which limits a type name to 18
                                                    ' characters. For [DataGridView]..., InStr gives 14,
                                                    ' Mid(tInfo, 2, 12) gives DataGridView and the
                                                    ' base64 body starts at character 15. A longer type
                                                    ' name leaves the control unread.
                                                    If i <= 20 Then
                                                        Dim typeInfo As String = Mid(tInfo, 2, i - 2)
                                                        Dim prefixData As String = Right(tInfo, tInfo.Length - i)
                                                        ' Decoding happens before the type name is checked.
                                                        ' Invalid base64 throws past the attribute loops to
                                                        ' the outer handler, so one damaged control makes
                                                        ' the whole conversion return Nothing.
                                                        Dim cntrlString As String = decode(prefixData)
                                                        Select Case typeInfo
                                                            Case "Button"
                                                                'this is a button and its properties
                                                                xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.ButtonProperties))
                                                                string_reader = New StringReader(cntrlString)
                                                                ' Deserialize returns Object, and assigning it to
                                                                ' the typed variable converts it. A mismatch between
                                                                ' the bracketed type and the encoded XML throws to
                                                                ' the outer handler.
                                                                Dim myBP As ControlProperties.ButtonProperties = xml_serializer.Deserialize(string_reader)
                                                                string_reader.Close()
                                                                'add a new textbox control
                                                                controlID += 1
                                                                ' controlID counts only controls actually added, so
                                                                ' numbering has no gaps when some elements are
                                                                ' skipped. FormID ties the control to this
                                                                ' definition's new session ID.
                                                                myBP.ControlID = controlID
                                                                myBP.FormID = myCell.sessionID
                                                                myCell.Controls.Add(myBP)

                                                            Case "CheckBox"
                                                                'this is a button and its properties
                                                                xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.CheckBoxProperties))
                                                                string_reader = New StringReader(cntrlString)
                                                                Dim myCB As ControlProperties.CheckBoxProperties = xml_serializer.Deserialize(string_reader)
                                                                string_reader.Close()
                                                                'add a new textbox control
                                                                controlID += 1
                                                                myCB.ControlID = controlID
                                                                myCB.FormID = myCell.sessionID
                                                                myCell.Controls.Add(myCB)

                                                            Case "ComboBox"
                                                                'this is a comboBox and its properties
                                                                xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.ComboBoxProperties))
                                                                string_reader = New StringReader(cntrlString)
                                                                Dim myCBO As ControlProperties.ComboBoxProperties = xml_serializer.Deserialize(string_reader)
                                                                string_reader.Close()
                                                                'add a new combobox control
                                                                controlID += 1
                                                                myCBO.ControlID = controlID
                                                                myCBO.FormID = myCell.sessionID
                                                                myCell.Controls.Add(myCBO)

                                                            Case "Label"
                                                                'this is a label and its properties
                                                                xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.LabelProperties))
                                                                string_reader = New StringReader(cntrlString)
                                                                Dim myLBL As ControlProperties.LabelProperties = xml_serializer.Deserialize(string_reader)
                                                                string_reader.Close()
                                                                'add a new textbox control
                                                                controlID += 1
                                                                myLBL.ControlID = controlID
                                                                myLBL.FormID = myCell.sessionID
                                                                myCell.Controls.Add(myLBL)

                                                            Case "LinkLabel"
                                                                'this is a tinklabel and its properties
                                                                xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.LinkLabelProperties))
                                                                string_reader = New StringReader(cntrlString)
                                                                Dim myLLBL As ControlProperties.LinkLabelProperties = xml_serializer.Deserialize(string_reader)
                                                                string_reader.Close()
                                                                'add a new textbox control
                                                                controlID += 1
                                                                myLLBL.ControlID = controlID
                                                                myLLBL.FormID = myCell.sessionID
                                                                myCell.Controls.Add(myLLBL)

                                                            Case "ListView"
                                                                'this is a listview and its properties
                                                                xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.ListViewProperties))
                                                                string_reader = New StringReader(cntrlString)
                                                                Dim myLV As ControlProperties.ListViewProperties = xml_serializer.Deserialize(string_reader)
                                                                string_reader.Close()
                                                                'add a new listview control
                                                                controlID += 1
                                                                myLV.ControlID = controlID
                                                                myLV.FormID = myCell.sessionID
                                                                myCell.Controls.Add(myLV)

                                                            Case "TextBox"
                                                                'this is a textbox and its properties
                                                                xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.TextBoxProperties))
                                                                string_reader = New StringReader(cntrlString)
                                                                Dim myTB As ControlProperties.TextBoxProperties = xml_serializer.Deserialize(string_reader)
                                                                string_reader.Close()
                                                                'add a new textbox control
                                                                controlID += 1
                                                                myTB.ControlID = controlID
                                                                myTB.FormID = myCell.sessionID
                                                                myCell.Controls.Add(myTB)

                                                            Case "RichTextBox"
                                                                'this is a rich textbox and its properties
                                                                xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.RichTextBoxProperties))
                                                                string_reader = New StringReader(cntrlString)
                                                                Dim myRTB As ControlProperties.RichTextBoxProperties = xml_serializer.Deserialize(string_reader)
                                                                string_reader.Close()
                                                                'add a new rich Textbox control
                                                                controlID += 1
                                                                myRTB.ControlID = controlID
                                                                myRTB.FormID = myCell.sessionID
                                                                myCell.Controls.Add(myRTB)

                                                            Case "DataGridView"
                                                                Dim [overrides](2) As Type
                                                                [overrides](0) = GetType(ControlProperties.DGDefinition)
                                                                [overrides](1) = GetType(ControlProperties.DGTarget)
                                                                [overrides](2) = GetType(ControlProperties.DGColumn)
                                                                ' These must be the same extra types used on the
                                                                ' save side, otherwise the nested grid objects
                                                                ' cannot be read back.
                                                                xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.DataGridViewProperties), [overrides])
                                                                'this is a Datagridview and its properties

                                                                string_reader = New StringReader(cntrlString)
                                                                Dim myDG As ControlProperties.DataGridViewProperties = xml_serializer.Deserialize(string_reader)
                                                                string_reader.Close()
                                                                'add a new DataGridView
                                                                controlID += 1
                                                                myDG.ControlID = controlID
                                                                myDG.FormID = myCell.sessionID
                                                                myCell.Controls.Add(myDG)

                                                            Case "RelatedElement"
                                                                'this is a REL and its properties
                                                                xml_serializer = New System.Xml.Serialization.XmlSerializer(GetType(ControlProperties.RelatedElementProperties))
                                                                string_reader = New StringReader(cntrlString)
                                                                Dim myREL As ControlProperties.RelatedElementProperties = xml_serializer.Deserialize(string_reader)
                                                                string_reader.Close()
                                                                'add a new element control
                                                                controlID += 1
                                                                myREL.ControlID = controlID
                                                                myREL.FormID = myCell.sessionID
                                                                myCell.Controls.Add(myREL)

                                                            ' Unrecognised types are logged and skipped, and the
                                                            ' form still loads without that control.
                                                            Case Else
                                                                'unrecognised
                                                                velvivanLogger.write("Load Control - unrecognised - prefix = " & typeInfo)
                                                                'otherwise show them and ignore for the time being
                                                        End Select
                                                    End If
                                                Case Else
                                                    velvivanLogger.DebugWrite("XML to FD - control attribute node name =  " & myAttributeNode.nodeName)
                                            End Select
                                        Next
                                    Next
                                Next
                            End If
                            'save the FD
                            If OperatingMode = eaFormsOperatingModes.Modes.Runtime Then
                                ' In Runtime every form keeps its stored active flag. Several
                                ' active forms for one target can therefore coexist, and
                                ' returnActiveMatchedForm takes the first in list order.
                                If Not myCell Is Nothing Then pFDs.Add(myCell)
                            ElseIf OperatingMode = eaFormsOperatingModes.Modes.Designer Then
                                'if one of the saved versions and active then set all other stereotypes that match on EAItemType and Stereotype to not active

                                If Not myCell Is Nothing Then
                                    'when loading FDs sort issues if form marked active 
                                    'need to check if any of the existing FDs active
                                    'if so cannot set this one active (as it is .. as default)
                                    Dim foundActive As Boolean = False
                                    ' Designer mode settles clashes as forms arrive. A form marked
                                    ' active is switched off when an earlier form is active and,
                                    ' for one of this form's stereotypes, the first candidate
                                    ' returnMatchedForm finds among the forms loaded so far is
                                    ' active. Earlier forms win, and a form with no stereotypes
                                    ' has nothing to look up and stays active. Example: forms A
                                    ' then B, both active for the same item type with stereotype
                                    ' X; A stays active and B loads inactive.
                                    If myCell.isActive Then
                                        For Each aForm As FormDefinitions.FormDefinition In pFDs
                                            If aForm.isActive Then
                                                Dim found As FormDefinitions.FormDefinition = Nothing
                                                For Each stereotype As String In myCell.Stereotypes
                                                    found = returnMatchedForm(pFDs, myCell.EAFormType, myCell.FormEAItemType, stereotype)
                                                    If Not found Is Nothing Then
                                                        If found.isActive Then
                                                            myCell.isActive = False
                                                            foundActive = True
                                                            Exit For
                                                        End If
                                                    End If
                                                Next
                                                If foundActive Then Exit For
                                            End If
                                        Next
                                        If foundActive Then myCell.isActive = False
                                    End If

                                    ' Added whether or not it was switched off. A mode other than
                                    ' Runtime or Designer adds nothing.
                                    pFDs.Add(myCell)
                                End If
                            End If

                        Next

                    End If
                Next
                ' Reached only when loadXML succeeded; a False result from loadXML skips this and
                ' the method returns Nothing.
                Return pFDs
            End If

        Catch ex As Exception
            velvivanLogger.reportException("eaForms Profile ReadFromXMLString exception : ", ex.ToString)
        End Try
        Return Nothing
    End Function
#End Region

    ''' <summary>
    ''' Keeps only ASCII letters, digits and underscores and drops every other character, so
    ''' FORM_FOR_My Form (2) becomes FORM_FOR_MyForm2. The prefixes added by callers keep the result
    ''' from being empty or starting with a digit.
    ''' </summary>
    Private Function MakeValidElementName(ByVal pName As String) As String
        Try
            Dim result As New System.Text.StringBuilder()
            Dim c As Char
            For Each c In pName
                If Asc(c) > 64 And Asc(c) < 91 Then
                    result.Append(c)
                ElseIf Asc(c) > 96 And Asc(c) < 123 Then
                    result.Append(c)
                ElseIf Asc(c) > 47 And Asc(c) < 58 Then
                    result.Append(c)
                ElseIf Asc(c) = 95 Then
                    result.Append(c)
                    'else don't add anything
                End If
            Next
            MakeValidElementName = result.ToString
        Catch ex As Exception
            ' If anything throws, the element gets this fixed name, which still loads because the
            ' loader ignores element names.
            MakeValidElementName = "NOTSET"
        End Try
    End Function


    ''' <summary>
    ''' Format labels returned by GetImageFormat. Only unknown is acted on, where it makes the
    ''' loader drop a back image.
    ''' </summary>
    Public Enum ImageFormat
        bmp
        jpeg
        gif
        tiff
        png
        unknown
    End Enum

    ''' <summary>
    ''' Compares the leading bytes with fixed signatures in the order listed and returns the first
    ''' that fits, or unknown if none does. Take yields fewer bytes when the input is shorter than a
    ''' signature, so a too-short array fails the comparison instead of throwing.
    ''' </summary>
    Private Shared Function GetImageFormat(ByVal bytes As Byte()) As ImageFormat
        Dim BMP As Byte() = System.Text.Encoding.ASCII.GetBytes("BM") ' BMP
        Dim GIF As Byte() = System.Text.Encoding.ASCII.GetBytes("GIF") ' GIF
        Dim PNG As Byte() = New Byte() {137, 80, 78, 71} ' PNG
        Dim TIFF As Byte() = New Byte() {73, 73, 42} ' TIFF
        Dim TIFF2 As Byte() = New Byte() {77, 77, 42} ' TIFF
        Dim JPEG As Byte() = New Byte() {255, 216, 255, 224} ' jpeg
        Dim JPEG2 As Byte() = New Byte() {255, 216, 255, 225} ' jpeg canon

        If BMP.SequenceEqual(bytes.Take(BMP.Length)) Then
            Return ImageFormat.bmp
        End If

        If GIF.SequenceEqual(bytes.Take(GIF.Length)) Then
            Return ImageFormat.gif
        End If

        If PNG.SequenceEqual(bytes.Take(PNG.Length)) Then
            Return ImageFormat.png
        End If

        If TIFF.SequenceEqual(bytes.Take(TIFF.Length)) Then
            Return ImageFormat.tiff
        End If

        If TIFF2.SequenceEqual(bytes.Take(TIFF2.Length)) Then
            Return ImageFormat.tiff
        End If

        If JPEG.SequenceEqual(bytes.Take(JPEG.Length)) Then
            Return ImageFormat.jpeg
        End If

        If JPEG2.SequenceEqual(bytes.Take(JPEG2.Length)) Then
            Return ImageFormat.jpeg
        End If

        Return ImageFormat.unknown
    End Function

#Region "checking for form definitions"

    ''' <summary>
    ''' check for a Form DEfinition using the connector
    ''' </summary>
    ''' <param name="pConnector"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckForFD(ByVal pConnector As EA.Connector) As Boolean

        ' True when returnActiveMatchedForm finds any form for the wrapped connector, including
        ' the catch-all fallbacks, which need not be active. Unlike getUserFormDefinition, no
        ' second attempt with the metatype is made.
        Try
            If Not returnActiveMatchedForm(New VelriNex.velvivanObject.velvivanConnector(pConnector)) Is Nothing Then Return True

        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    '''  Purpose is to check for a FD based on an element type 
    ''' </summary>
    ''' <param name="pElement"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckForFD(pElement As EA.Element) As Boolean
        ' The same test for an element. Element wrappers also go through inTreeCheck, so a form
        ' scoped by an ancestor stereotype counts only inside a matching package tree.
        Try
            If Not returnActiveMatchedForm(New VelriNex.velvivanObject.velvivanElement(pElement)) Is Nothing Then Return True
        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString)
        End Try
        Return False
    End Function

#End Region

#Region "Get a form definition"

    ''' <summary>
    ''' look for an active match form definition to object 
    ''' if none active fall back to first matching to stereotype
    ''' </summary>
    ''' <param name="pEAItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getUserFormDefinition(pEAItem As VelriNex.velvivanObject.I_velvivanObject) As FormDefinitions.FormDefinition

        ' Works in two passes. The first uses the item's own stereotype. If nothing matches, the
        ' second uses a fresh wrapper whose stereotype is replaced by the underlying object's
        ' MetaType. Returns Nothing when neither pass finds a form, including the catch-all
        ' fallbacks.
        Try
            Dim FD As FormDefinitions.FormDefinition = returnActiveMatchedForm(pEAItem)
            If Not FD Is Nothing Then Return FD
            Select Case pEAItem.velvivanType
                Case VelriNex.velvivanObject.velvivanObjectType.connector
                    Dim pConn As EA.Connector = pEAItem.EAItemObject
                    Dim tempConn As New VelriNex.velvivanObject.velvivanConnector(pConn)
                    tempConn.Stereotype = pConn.MetaType
                    Return returnActiveMatchedForm(tempConn)
                Case VelriNex.velvivanObject.velvivanObjectType.element
                    Dim pE As EA.Element = pEAItem.EAItemObject
                    Dim tempE As New VelriNex.velvivanObject.velvivanElement(pE)
                    tempE.EAStereotype = pE.MetaType
                    Return returnActiveMatchedForm(tempE)
            End Select

        Catch ex As Exception
            velvivanLogger.reportException("getUserFormDefinition exception", ex.ToString)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' look for a match for element or connector - use MDG-STEREOTYPE and then EA-STEREOTYPE if any match then check active flag if not active then show blank is blank no match
    ''' </summary>
    ''' <param name="pEAItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function returnActiveMatchedForm(pEAItem As VelriNex.velvivanObject.I_velvivanObject) As FormDefinitions.FormDefinition

        ' Scans the store once for forms of the item's object type and item type that inTreeCheck
        ' accepts. An active form whose MDGStereotype, or any listed stereotype, equals the item's
        ' stereotype or metatype case-sensitively is returned at once. Failing that, it returns a
        ' catch-all form scoped by an ancestor stereotype, and after that the first catch-all form
        ' with no ancestor. Neither catch-all choice looks at isActive.
        Try
            Dim ST As String = pEAItem.EAStereotype
            Dim ET As String = pEAItem.EAItemType
            Dim type As VelriNex.velvivanObject.velvivanObjectType = pEAItem.velvivanType

            Dim myST As ArrayList = util.CSVArrayListConversion.convertComplexCSVtoArrayList(ST)
            Dim foundDefault As Boolean = False
            Dim myDefault As FormDefinitions.FormDefinition = Nothing
            Dim foundforall As Boolean = False
            Dim ancestorDefault As FormDefinitions.FormDefinition = Nothing
            For Each form As FormDefinitions.FormDefinition In FDs()
                If form.EAFormType = type Then
                    'element type and form element type the same - then look for stereotype
                    If form.FormEAItemType = ET Then
                        ' For elements this walks up the package tree. A form whose ancestor
                        ' stereotype does not occur in that tree is ignored entirely, before any
                        ' stereotype test.
                        If inTreeCheck(pEAItem, form) Then
                            'if no stereo then the first form will be the fall back
                            If FDStereotypeAll(form) Then
                                'STEREOTYPE for form is "<all>"
                                If form.AncestorStereoType <> "" Then
                                    ' Overwritten by each later catch-all form with an ancestor,
                                    ' so the last one in the list is used. myDefault below keeps
                                    ' the first instead.
                                    foundforall = True
                                    ancestorDefault = form
                                Else
                                    If myDefault Is Nothing Then
                                        foundDefault = True
                                        myDefault = form
                                    End If
                                End If
                            Else
                                ' Example: an item with stereotype X and metatype Y matches an
                                ' active form listing Y even though its stereotype differs. An
                                ' inactive form listing X is passed over, and the scan continues.
                                If form.MDGStereotype <> "" Then
                                    If matchingStereotypeEAItem(form.MDGStereotype, pEAItem) And form.isActive Then
                                        Return form
                                    End If
                                End If
                                For Each myStereo As String In form.Stereotypes
                                    If matchingStereotypeEAItem(myStereo, pEAItem) And form.isActive Then
                                        Return form
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            Next

            'if same back FD then second choice is the ancestor form
            If foundforall And Not ancestorDefault Is Nothing Then
                foundforall = False
                Return ancestorDefault
            End If

            'THIRD choice is the generic all types form
            If foundDefault And Not myDefault Is Nothing Then
                foundDefault = False
                Return myDefault
            End If
        Catch ex As Exception
            velvivanLogger.reportException("eaFormStore - return Matched Form Exception", ex.ToString)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' A form counts as catch-all only when its MDGStereotype is empty and its stereotype list
    ''' exists and is empty; a Nothing list does not qualify.
    ''' </summary>
    Private Function FDStereotypeAll(myForm As FormDefinitions.FormDefinition) As Boolean
        Try
            If myForm.MDGStereotype = "" Then
                If Not myForm.Stereotypes Is Nothing Then
                    If myForm.Stereotypes.Count = 0 Then
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' An exact, case-sensitive comparison with either the stereotype or the metatype, so block
    ''' does not match Block.
    ''' </summary>
    Private Function matchingStereotypeEAItem(pStereoType As String, pItem As VelriNex.velvivanObject.I_velvivanObject) As Boolean
        Try
            If pItem.EAStereotype = pStereoType Or pItem.EAMetaType = pStereoType Then Return True
        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The element version of the same test, reading Stereotype and MetaType through the
    ''' IDualElement interface.
    ''' </summary>
    Private Function matchingStereotype(pStereoType As String, pItem As EA.Element) As Boolean
        Try
            If CType(pItem, EA.IDualElement).Stereotype = pStereoType Or CType(pItem, EA.IDualElement).MetaType = pStereoType Then Return True
        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Connectors and any other non-element items always pass, and only elements are checked
    ''' against the form's ancestor stereotype. A failed cast or lookup is logged and counts as not
    ''' in the tree.
    ''' </summary>
    Private Function inTreeCheck(pEAItem As VelriNex.velvivanObject.I_velvivanObject, pFD As FormDefinitions.FormDefinition) As Boolean
        Try
            If pEAItem.velvivanType <> VelriNex.velvivanObject.velvivanObjectType.element Then
                'only do a tree check on elements
                Return True
            End If
            Dim myItem As EA.Element = CType(pEAItem.EAItemObject, EA.Element)
            Return inTree(myItem, pFD)
        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' A recursive climb that returns True if the element, or the element of any enclosing package,
    ''' has exactly the given stereotype. It stops with False at an element whose PackageID is 0 or
    ''' at a package that has no element of its own.
    ''' </summary>
    Private Function InTreeStereotype(ByVal pItem As EA.Element, pAncestorStereoType As String) As Boolean

        Try
            If pAncestorStereoType = pItem.Stereotype Then Return True
            If pItem.PackageID = 0 Then
                'parent package
                Return False
            End If
            Dim MyPackage As EA.Package
            MyPackage = EFCP.eaf_Repository.GetPackageByID(pItem.PackageID)
            If MyPackage.Element Is Nothing Then
                'stop as we have reached the top of the model
                Return False
            End If
            'now move up the parent tree structure to look for the Stereotype applied with the form
            Return InTreeStereotype(MyPackage.Element, pAncestorStereoType)
        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString)
        End Try
        Return False
    End Function


    ''' <summary>
    ''' The same climb as InTreeStereotype, but driven by the form. An empty ancestor stereotype or
    ''' &lt;all&gt;/&lt;All&gt; accepts anything at once; otherwise each level is tested with
    ''' matchingStereotype, which also accepts a matching metatype. Example: a form with ancestor
    ''' stereotype S accepts an element in package P when P's element, or one further up, has
    ''' stereotype or metatype S.
    ''' </summary>
    Private Function inTree(ByVal pItem As EA.Element, pFD As FormDefinitions.FormDefinition) As Boolean

        Try
            ' Other spellings such as <ALL> are not treated as the wildcard and are compared as a
            ' literal stereotype.
            If pFD.AncestorStereoType = "" Or pFD.AncestorStereoType = "<all>" Or pFD.AncestorStereoType = "<All>" Or matchingStereotype(pFD.AncestorStereoType, pItem) Then Return True
            If pItem.PackageID = 0 Then
                'parent package
                Return False
            End If
            Dim MyPackage As EA.Package
            ' Each step asks the repository for the owning package and moves on to that package's
            ' element, so the recursion depth equals the depth of package nesting.
            MyPackage = EFCP.eaf_Repository.GetPackageByID(pItem.PackageID)
            If MyPackage.Element Is Nothing Then
                'stop as we have reached the top of the model
                Return False
            End If
            'now move up the parent tree structure to look for the Stereotype applied with the form
            Return inTree(MyPackage.Element, pFD)
        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' A shared helper that works on any list; during loading it is used before the list becomes
    ''' the store. With pST empty, it returns the first form of the given form type and item type
    ''' that has no stereotypes. Otherwise it returns the first such form that lists pST, ignoring
    ''' case. A Nothing stereotype list counts as no stereotypes in the empty case and never matches
    ''' a named one.
    ''' </summary>
    Private Shared Function returnMatchedForm(ByVal pFS As List(Of FormDefinitions.FormDefinition), ByVal pFormType As VelriNex.velvivanObject.velvivanObjectType, ByVal pET As String, ByVal pST As String) As FormDefinitions.FormDefinition
        Try
            For Each form As FormDefinitions.FormDefinition In pFS
                If form.EAFormType <> pFormType Or form.FormEAItemType <> pET Then
                    'element type and form element type the both the same - so check stereotype
                    Continue For
                End If
                If pST = "" Then
                    'no stereotype so return first
                    If form.Stereotypes IsNot Nothing Then
                        If form.Stereotypes.Count = 0 Then
                            Return form
                        End If
                    Else
                        Return form
                    End If
                Else
                    If Not (form.Stereotypes Is Nothing) Then
                        'process each matching stereotype in the element and Form
                        If form.Stereotypes.Count <> 0 Then
                            For Each myStereotype As String In form.Stereotypes
                                If pST.ToLower = myStereotype.ToLower Then
                                    'stereotype of the form matches the stereotype of the element
                                    Return form
                                End If
                            Next
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            velvivanLogger.reportException("eaFormStore - return Matched Form Exception", ex.ToString)
        End Try

        Return Nothing
    End Function


    ''' <summary>
    ''' True when a form exists with exactly this MDG, form type and item type whose MDGStereotype,
    ''' or one of its listed stereotypes, equals pST ignoring case. isActive is not considered. A
    ''' form whose MDGStereotype is Nothing makes ToLower throw; that is logged and the scan ends
    ''' with False.
    ''' </summary>
    Public Function formAvailable(ByVal pFormType As VelriNex.velvivanObject.velvivanObjectType, ByVal pMDG As String, ByVal pET As String, ByVal pST As String) As Boolean
        Try
            For Each form As FormDefinitions.FormDefinition In FDs()
                If form.MDG = pMDG And form.EAFormType = pFormType Then
                    'element type and form element type the same - then look for stereotype
                    If form.FormEAItemType = pET Then
                        'first test to see if MDG-stereotype matches
                        If pST.ToLower = form.MDGStereotype.ToLower Then
                            Return True
                        ElseIf form.Stereotypes.Count >= 1 Then
                            If form.Stereotypes IsNot Nothing Then
                                'process each matching stereotype in the element and Form
                                For Each myStereotype As String In form.Stereotypes
                                    If pST.ToLower = myStereotype.ToLower Then
                                        'stereotype of the form matches the stereotype of the element
                                        Return True
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            velvivanLogger.reportException("eaFormStore - return Matched Form Exception", ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' DEtermine if multipe FDs with the same EA type and Stereotype - if none are "real" stereotypes then filter these out
    ''' </summary>
    ''' <param name="pFD"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FilteredFormNames(pFD As FormDefinitions.FormDefinition) As ArrayList
        ' Collects the names, not the definitions, of forms with the same item type as pFD that
        ' fit its stereotypes. Only pFD's first stereotype decides which branch is taken, while
        ' the later loop tries all of them. On an exception the names gathered so far are returned
        ' rather than Nothing.
        Dim myarray As New ArrayList
        Try
            'given one FD find all others with same type and stereotype then filter out any that have EA core and no stereotype
            Dim ET As String
            Dim ST As ArrayList
            Dim stereo As String
            ET = pFD.FormEAItemType
            ST = pFD.Stereotypes
            stereo = ""
            If Not ST Is Nothing Then
                If ST.Count > 0 Then stereo = ST.Item(0)
            End If
            For Each form As FormDefinitions.FormDefinition In FDs()
                If form.FormEAItemType = ET Then
                    ' The extra Count test counts the characters of MDGStereotype, so only forms
                    ' whose MDGStereotype is empty take this branch. A form marked EA Core
                    ' Elements falls to the next branch, which adds nothing when pFD has no
                    ' stereotypes.
                    If stereo = "" And (form.MDGStereotype = "EA Core Elements" Or form.MDGStereotype = "") And form.MDGStereotype.Count = 0 Then
                        'only looking for the default EA form - filtering out extensions of this form
                        If Not form.Stereotypes Is Nothing Then
                            If form.Stereotypes.Count = 0 Then
                                myarray.Add(form.Name)
                            End If
                        Else
                            myarray.Add(form.Name)
                        End If
                    ElseIf Not ST Is Nothing Then
                        ' A core or empty-MDG form with no stereotypes is added once for each of
                        ' pFD's stereotypes. Example: if pFD lists A and B, a stereotype-free core
                        ' form appears twice and a core form listing only a appears once. Forms of
                        ' other MDGs match MDGStereotype case-sensitively.
                        For Each myStereotype As String In ST
                            If form.MDG = "" Or form.MDG = "EA Core Elements" Then
                                If Not form.Stereotypes Is Nothing Then
                                    If form.Stereotypes.Count = 0 Then
                                        myarray.Add(form.Name)
                                    Else
                                        For Each ist As String In form.Stereotypes
                                            If myStereotype.ToLower = ist.ToLower Then
                                                myarray.Add(form.Name)
                                            End If
                                        Next
                                    End If
                                End If
                            Else
                                If myStereotype = form.MDGStereotype Then myarray.Add(form.Name)

                            End If
                        Next
                    End If
                End If
            Next
        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString)
        End Try
        Return myarray
    End Function

#End Region

#End Region


End Class
End Namespace
