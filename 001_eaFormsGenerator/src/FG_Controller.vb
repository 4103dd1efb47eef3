' Shows an EA item (an element or a connector) through a stored form definition, either as a modal
' dialog or as a tab added to the repository window. Repository, form store and panel registry are
' Shared, so every controller instance works on the same state, while the form settings belong to
' each instance. HandleRequest is the main entry point: it sends tab requests through
' GenerateTabRequest and Tab_Generator, which build an FG_Panel, and dialog requests through
' GenerateFormRequest and presentForm. Both paths try the user form definition first and fall back
' to the generic one for the item type only when generic definitions are enabled. A constructor
' that supplies a form store must run before any request can succeed.
Imports PririLia
Imports VelriNex
Imports EA

Friend Class FG_Controller
    Friend Shared FG_FormDepth As Integer
    Friend Shared Property FG_Repository As EA.Repository = Nothing
    ''' <summary>
    ''' Shared, so a form store set by the first constructor is still used by instances built later
    ''' with the second constructor. Every request path returns False while this is Nothing, unless
    ''' an earlier FG_FormInfo.getForm check has already returned True.
    ''' </summary>
    Friend Shared Property FG_FormStore As eaFormsLibrary.FS_FormStore = Nothing
    Friend Shared Property FG_ConfiguredPrograms As New Dictionary(Of String, String)
    Friend Shared Property FG_EAExceptionFlag As Object = False
    ''' <summary>
    ''' HandleRequest names a new tab with GlobalPanelID + 1 as the expected id of the panel it is
    ''' about to build.
    ''' </summary>
    Protected Friend Shared GlobalPanelID As UInteger = 0
    ''' <summary>
    ''' Holds one entry per panel id. AddPanel refuses duplicate ids, and CheckIfInPanelDictionary
    ''' searches the values by item id to decide whether a new tab should be marked read-only.
    ''' </summary>
    Friend Shared FG_PanelDictionary As New Dictionary(Of Integer, FG_PanelInfo)
    ''' <summary>
    ''' presentForm adds an entry here before it shows each dialog. presentViewForm does not add
    ''' one.
    ''' </summary>
    Friend Shared ActiveForms As New List(Of FG_FormInfo)
    ''' <summary>
    ''' Each constant is both a language name and the header word that buildRTScript looks for at
    ''' the start of a script. The lengths 8 and 7 match the Left() widths it uses.
    ''' </summary>
    Const VBScript As String = "VBScript"
    Const JScript As String = "JScript"
    ''' <summary>
    ''' The trailing space keeps the prefix apart from the item name, giving tab names such as
    ''' "ReadOnly Order_5".
    ''' </summary>
    Friend Const cReadOnly As String = "ReadOnly "

    ''' <summary>
    ''' Sets the Shared repository, form store and program list, plus this instance's settings. An
    ''' exception is only logged, so a partly set up controller can still be returned.
    ''' </summary>
    Friend Sub New(ByRef pRepository As EA.Repository, pFormStore As eaFormsLibrary.FS_FormStore, pConfiguredPrograms As Dictionary(Of String, String), pFormSettings As FG_FormSettings)
        Try
            FG_FormStore = pFormStore
            FG_Repository = pRepository
            FG_ConfiguredPrograms = pConfiguredPrograms
            FG_FormSettings = pFormSettings

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces only the Shared repository. The form store from any earlier instance is kept, and
    ''' the settings stay at the default from the property initializer.
    ''' </summary>
    Friend Sub New(ByRef pRepository As EA.Repository, Optional pTestForFormStore As Boolean = True)
        Try
            FG_Repository = pRepository
            If pTestForFormStore Then
                If FG_FormStore Is Nothing Then VELVIVANLogForm.info("No formstore for new FG_Controller")
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when a new id is stored. A duplicate id is logged and leaves the existing
    ''' entry unchanged, and any exception also returns False.
    ''' </summary>
    Friend Shared Function AddPanel(pPID As UInteger, ByRef pPanel As FG_Panel, pElementID As Integer, pContainerType As FG_PanelInfo.PanelContainer) As Boolean
        Try
            Dim aPanelInfo As New FG_PanelInfo(pPID, pPanel, pElementID, pContainerType)

            If FG_PanelDictionary.ContainsKey(pPID) Then
                VELVIVANLogForm.reportAppError("Duplicate Panel key " & pPID.ToString)
            Else
                FG_PanelDictionary.Add(pPID, aPanelInfo)
                Return True
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    Friend Shared Function CheckIfInPanelDictionary(pEAItemID As Integer) As Boolean
        'check the current panels to see if this element is already in a tab and thus should be readonly
        Try
            ' This is a linear scan that stops at the first panel whose ItemID matches. An empty
            ' dictionary or an exception gives False.
            For Each pPanel As KeyValuePair(Of Integer, FG_PanelInfo) In FG_PanelDictionary
                Dim alocPI As FG_PanelInfo = pPanel.Value
                If alocPI.ItemID = pEAItemID Then Return True
            Next
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the result of Dictionary.Remove for a known id. An unknown id is logged as an
    ''' application error and returns False.
    ''' </summary>
    Friend Shared Function RemovePanel(pPID As UInteger) As Boolean
        Try
            If FG_PanelDictionary.ContainsKey(pPID) Then
                Return FG_PanelDictionary.Remove(pPID)
            Else
                VELVIVANLogForm.reportAppError("No Panel found with key " & pPID.ToString)
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    Friend Shared Function getPanelInfo(pPid As UInteger) As FG_PanelInfo
        Try
            If FG_PanelDictionary.ContainsKey(pPid) Then
                ' TryGetValue overwrites this variable with the stored value, so the new instance
                ' is never returned. An unknown id gives Nothing.
                Dim aPanelInfo As New FG_PanelInfo
                FG_PanelDictionary.TryGetValue(pPid, aPanelInfo)
                Return aPanelInfo
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows a modal dialog for the item. It returns False when there is no definition, when the
    ''' dialog exits with CloseUpdateAndLaunchEA, or on an exception. Otherwise it returns True
    ''' unless the exit action is NoAction.
    ''' </summary>
    Private Function presentForm(ByRef pEAItem As eaFormsLibrary.I_EAFormItem, pFormDefinition As eaFormsLibrary.FormDefinition, Optional pToolTipsFlag As Boolean = True, Optional pHeaderText As String = "", Optional pRunPreloadScriptFlag As Boolean = True) As Boolean
        Try
            If pFormDefinition Is Nothing Then
                VELVIVANLogForm.info("No form definition")
                Return False
            End If

            ' The preload script runs before FG_Form is built, and a failed run is only logged, so
            ' the form is still shown. The cast to EA.Element throws for a non-element item, and
            ' the outer Catch then returns False.
            If pFormDefinition.PreLoadScript <> "" And pEAItem IsNot Nothing Then
                If Not (eaFormsLibrary.ScriptFunctions.RunPreloadScript(FG_Repository, CType(pEAItem.EAFObject, EA.Element), pFormDefinition.PreLoadScript)) Then
                    VELVIVANLogForm.info("Failed to run preload script for form " & pFormDefinition.Name)
                End If
            End If

            Cursor.Current = Cursors.WaitCursor
            Dim ThisForm As FG_Form = CType(New FG_Form(FG_Repository, pEAItem, pFormDefinition, pToolTipsFlag, pHeaderText), FG_Form)
            If Not (ThisForm Is Nothing) Then
                Try
                    ThisForm.BringToFront()
                    ThisForm.StartPosition = FormStartPosition.CenterParent
                    ' Reading Handle here gives the form a window handle, and the entry is
                    ' recorded before ShowDialog blocks.
                    ActiveForms.Add(New FG_FormInfo(pEAItem, ThisForm.Handle, ThisForm))
                    Dim aDiagReturn As DialogResult = ThisForm.ShowDialog
                    If ThisForm.FG_FormPanel.MyDialogExitAction = FG_Panel.PanelExitAction.CloseUpdateAndLaunchEA Then
                        Return False
                    End If
                Catch ex As Exception
                    VELVIVANLogForm.reportException("Exception with generated form dialog", ex.ToString)
                End Try
                Cursor.Current = Cursors.Default
                ' ShowDialog has returned at this point. For example, an exit action of NoAction
                ' gives False, and any action other than CloseUpdateAndLaunchEA gives True.
                Return Not (ThisForm.FG_FormPanel.MyDialogExitAction = FG_Panel.PanelExitAction.NoAction)
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Cursor.Current = Cursors.Default
        Return False
    End Function

    ''' <summary>
    ''' Works like presentForm, except that the default VBScript or JScript text is put in front of
    ''' the preload script and of every control default value that asks for it. This happens on a
    ''' copy of the definition. The form is not recorded in ActiveForms.
    ''' </summary>
    Friend Function presentViewForm(ByRef pEAItem As eaFormsLibrary.I_EAFormItem, aFormDefinition As eaFormsLibrary.FormDefinition, pToolTipsFlag As Boolean, pHeaderText As String, pRunPreloadScriptFlag As Boolean, pVBScript As String, pJScript As String) As Boolean
        Try
            If aFormDefinition Is Nothing Then
                VELVIVANLogForm.info("No form definition")
                Return False
            End If

            Dim aViewFormDefinition As New eaFormsLibrary.FormDefinition(aFormDefinition)
            'this is a copy of the form definition
            If aViewFormDefinition.PreLoadScript <> "" And pEAItem IsNot Nothing Then
                ' The merged script is written back only into the copy when IncludeDefaultScript
                ' is set. Otherwise the preload script is run as stored.
                Dim PLS As String = aViewFormDefinition.PreLoadScript
                If aViewFormDefinition.IncludeDefaultScript Then
                    PLS = buildRTScript(PLS, pVBScript, pJScript)
                    aViewFormDefinition.PreLoadScript = PLS
                End If
                If Not (eaFormsLibrary.ScriptFunctions.RunPreloadScript(FG_Repository, CType(pEAItem.EAFObject, EA.Element), aViewFormDefinition.PreLoadScript)) Then
                    VELVIVANLogForm.info("Failed to run preload script for form " & aViewFormDefinition.Name)
                End If
            End If

            ' Each control flagged IncludeDefaultScript has its DefaultValue replaced by the
            ' merged script text before the form is built.
            For Each aCntrlDefinition As eaFormsLibrary.ControlDefinition In aViewFormDefinition.Controls
                If aCntrlDefinition.IncludeDefaultScript Then aCntrlDefinition.DefaultValue = buildRTScript(aCntrlDefinition.DefaultValue, pVBScript, pJScript)
            Next

            Cursor.Current = Cursors.WaitCursor
            Dim ThisForm As FG_Form = CType(New FG_Form(FG_Repository, pEAItem, aViewFormDefinition, pToolTipsFlag, pHeaderText), FG_Form)
            If Not (ThisForm Is Nothing) Then
                Try
                    ThisForm.BringToFront()
                    ThisForm.StartPosition = FormStartPosition.CenterParent
                    Dim aDiagReturn As DialogResult = ThisForm.ShowDialog
                    If ThisForm.FG_FormPanel.MyDialogExitAction = FG_Panel.PanelExitAction.CloseUpdateAndLaunchEA Then
                        Return False
                    End If
                Catch ex As Exception
                    VELVIVANLogForm.reportException("Exception with generated form dialog", ex.ToString)
                End Try
                Cursor.Current = Cursors.Default
                Return Not (ThisForm.FG_FormPanel.MyDialogExitAction = FG_Panel.PanelExitAction.NoAction)
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Cursor.Current = Cursors.Default
        Return False
    End Function

    ''' <summary>
    ''' Builds a script whose first line names its language, followed by the matching default script
    ''' and then the body of the given script. A script with no header word is treated as VBScript
    ''' and kept whole.
    ''' </summary>
    Private Function buildRTScript(pScript As String, DefaultVBScript As String, DefaultJScript As String) As String
        Try
            Dim CurrDefaultScript As String = VBScript
            'always default to VBScript. acutalscript starts as the given script
            Dim ActualScript As String = pScript
            ' Example: "JScript" & vbCrLf & "foo()" is 14 characters long. InStr finds the CR at
            ' position 8, and Right(…, 6) keeps the LF plus "foo()". If there is no newline, InStr
            ' gives 0 and the header word stays in the body.
            If Left(pScript, 7) = JScript Then
                CurrDefaultScript = JScript
                Dim aInt = InStr(ActualScript, Environment.NewLine)
                ActualScript = Right(ActualScript, Len(ActualScript) - aInt)
            ElseIf Left(pScript, 8) = VBScript Then
                CurrDefaultScript = VBScript
                Dim aInt = InStr(ActualScript, Environment.NewLine)
                ActualScript = Right(ActualScript, Len(ActualScript) - aInt)
            End If
            ''' now build the applicable Default Script and append the current Script
            Dim RTScript As String = CurrDefaultScript & vbCrLf
            ' Both branches join the parts with vbCrLf, so the default script always sits on the
            ' lines after the header. An exception returns "" instead.
            If CurrDefaultScript = VBScript Then
                RTScript = RTScript & DefaultVBScript & vbCrLf & ActualScript
            ElseIf CurrDefaultScript = JScript Then
                RTScript = RTScript & DefaultJScript & vbCrLf & ActualScript
            End If
            Return RTScript
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Dialog path. It returns True without building anything when FG_FormInfo.getForm reports the
    ''' item. It returns False when there is no item, no form store, or no definition.
    ''' </summary>
    Private Function GenerateFormRequest(ByRef pEAItem As eaFormsLibrary.I_EAFormItem, pToolTips As Boolean, pGeneric As Boolean, pHeaderString As String) As Boolean
        Try
            If pEAItem Is Nothing Then Return False
            If FG_FormInfo.getForm(pEAItem) Then Return True
            If FG_FormStore Is Nothing Then Return False
            Dim aFormDefinition As eaFormsLibrary.FormDefinition
            aFormDefinition = FG_FormStore.getUserFormDefinition(pEAItem)

            ' The generic definition is looked up by item type only after the user definition
            ' lookup has returned Nothing.
            If aFormDefinition Is Nothing And pGeneric Then aFormDefinition = FG_FormStore.getGenericFormDefinition(pEAItem.EAFType)
            If aFormDefinition Is Nothing Then Return False
            ' The header passed in is discarded, so a dialog header is always the definition name.
            pHeaderString = aFormDefinition.Name ' OK always name the form
            Return presentForm(pEAItem, aFormDefinition, pToolTips, pHeaderString, True)

        Catch ex As Exception
            VELVIVANLogForm.reportException("ProcessFormRequest - No form for this element - exception ", ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Tab path. It fills the tab created by HandleRequest and returns True only after
    ''' Tab_Generator runs and the panel is resized. On False, HandleRequest removes the tab.
    ''' </summary>
    Private Function GenerateTabRequest(ByRef pTabControl As FG_TabControl, ByRef pEAItem As eaFormsLibrary.I_EAFormItem, pToolTips As Boolean, pGeneric As Boolean, pHeaderString As String) As Boolean
        Try
            If FG_FormStore Is Nothing Then Return False
            If pEAItem Is Nothing Then
                VELVIVANLogForm.info("No element to process")
                Return False
            End If
            Dim aFormDefinition As eaFormsLibrary.FormDefinition
            aFormDefinition = FG_FormStore.getUserFormDefinition(pEAItem)
            If aFormDefinition Is Nothing Then
                If pGeneric Then
                    aFormDefinition = FG_FormStore.getGenericFormDefinition(pEAItem.EAFType)
                Else
                    ' With no user definition and generic definitions disabled, the tab is closed
                    ' here as well as later removed by HandleRequest.
                    pTabControl.closeTab(False)
                    Return False
                End If
            End If

            ' A generic lookup that also returns Nothing skips this block and reaches Return
            ' False.
            If Not (aFormDefinition Is Nothing) Then
                Cursor.Current = Cursors.WaitCursor
                Tab_Generator(pTabControl, FG_Repository, pEAItem, aFormDefinition, pToolTips, pHeaderString)
                'Note pTabControls anchor property cannot be set in the Form Definition - it is set when the tab is created only
                pTabControl.FGTC_Panel.ReSizeMe()
                ' Replaces the text set by Tab_Generator with a description line for elements.
                ' Connectors get a shorter line below, and other item types keep the header plus
                ' definition name.
                If pEAItem.EAFType = eaFormsLibrary.EAFFormType.Element Then
                    Dim aEAElement As EA.Element = CType(pEAItem.EAFObject, EA.Element)
                    Dim tString As String
                    If aFormDefinition.ElementType = "Package" Then
                        tString = "Displaying information for Package: '"
                    Else
                        tString = "Displaying information for Element: '"
                    End If
                    tString = tString & pEAItem.name & "'"
                    ' A PackageID of 0 skips the package lookup, so no package name is appended.
                    If aEAElement.PackageID <> 0 Then tString = tString & ", in Package: " & DirectCast(FG_Repository, EA.IDualRepository).GetPackageByID(aEAElement.PackageID).Name
                    tString = tString & ", using Form Definition: " & aFormDefinition.Name
                    ' The date is in day/month/year order and the time parts have no zero padding,
                    ' so minute 7 is shown as "7", not "07".
                    tString = tString & ", Last modified: " & aEAElement.Modified.Day & "/" & aEAElement.Modified.Month & "/" & aEAElement.Modified.Year
                    tString = tString & " " & aEAElement.Modified.Hour & ":" & aEAElement.Modified.Minute & ":" & aEAElement.Modified.Second
                    pTabControl.Text = tString
                End If
                If pEAItem.EAFType = eaFormsLibrary.EAFFormType.Connector Then
                    Dim aEAConnector As EA.Connector = CType(pEAItem.EAFObject, EA.Connector)
                    Dim tString As String
                    tString = pEAItem.name & "'"
                    tString = tString & ", using Form Definition: " & aFormDefinition.Name
                    pTabControl.Text = tString
                End If
                Cursor.Current = Cursors.Default
                Return True
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("ProcessTabRequest - No form for this element - exception ", ex.ToString)
        End Try
        Cursor.Current = Cursors.Default
        Return False
    End Function


    ''' <summary>
    ''' Builds the FG_Panel for the definition and places it inside the tab control. It also sets
    ''' the tab's text, control name and FGTC_TabName. Errors are logged and not raised, so
    ''' GenerateTabRequest goes on to resize the panel regardless.
    ''' </summary>
    Private Sub Tab_Generator(ByRef pTabControl As FG_TabControl,
                              ByRef pRepository As EA.Repository,
                              ByRef pEAItem As eaFormsLibrary.I_EAFormItem,
                              pFormDefinition As eaFormsLibrary.FormDefinition,
                              Optional pToolTips As Boolean = False,
                              Optional pHeaderText As String = ""
                              )
        Try
            pTabControl.Text = pHeaderText & pFormDefinition.Name
            pTabControl.Name = pFormDefinition.Name

            'THIS FIRST LINE IS EXTREMLY IMPORTANT !!
            pTabControl.AutoScroll = True
            pTabControl.AutoSizeMode = AutoSizeMode.GrowAndShrink
            pTabControl.AutoScroll = False
            pTabControl.TabIndex = 9999
            pTabControl.AutoScaleMode = AutoScaleMode.None
            ' The panel is created only after the tab's sizing modes are set and is then added as
            ' a child of the tab control. FGTC_Panel must be assigned before its PID is read on
            ' the next lines.
            pTabControl.FGTC_Panel = CType(New FG_Panel(pTabControl, pRepository, pEAItem, pFormDefinition, pToolTips), FG_Panel)
            pTabControl.Controls.Add(pTabControl.FGTC_Panel)
            ' Replaces the FGTC_TabName that HandleRequest set with one built from the PID the
            ' panel actually received.
            pTabControl.FGTC_TabName = pEAItem.name & "_" & pTabControl.FGTC_Panel.PID.ToString

            ' The panel itself decides whether it is read-only. When it is, the name gets the
            ' cReadOnly prefix.
            If pTabControl.FGTC_Panel.FG_Panel_ReadOnly Then pTabControl.FGTC_TabName = cReadOnly & pEAItem.name & "_" & pTabControl.FGTC_Panel.PID.ToString

        Catch ex As Exception
            VELVIVANLogForm.reportException("Form Generator outer exception ", ex.ToString)
        End Try
    End Sub

#Region "Scripting"
#End Region

#Region "FormSettings"
    ''' <summary>
    ''' Instances built with the second constructor keep this default. The first constructor
    ''' replaces it.
    ''' </summary>
    Public Property FG_FormSettings As New FG_FormSettings(True, True, "")
    Private currentType As eaFormsLibrary.EAFFormType = Nothing

#End Region

    ''' <summary>
    ''' Returns False for a Nothing item and on any exception. The tab path uses the pRepository
    ''' argument for AddTab and RemoveTab.
    ''' </summary>
    Friend Function HandleRequest(pRepository As EA.Repository, pEAItem As eaFormsLibrary.I_EAFormItem, Optional pDisplayAsTab As Boolean = False) As Boolean

        Try
            If pEAItem IsNot Nothing Then
                ' This is remembered on the instance as the type from the last HandleRequest call.
                currentType = pEAItem.EAFType
                ' Only elements are checked for a lock. Connectors never get the suffix.
                Dim tLocked As String = ""
                If pEAItem.EAFType = eaFormsLibrary.EAFFormType.Element Then
                    Dim tmpElement As EA.Element = CType(pEAItem.EAFObject, EA.Element)
                    If tmpElement.Locked Then
                        tLocked = "- LOCKED"
                    End If
                End If
                If pDisplayAsTab Then
                    ' Example: an item "Order" with GlobalPanelID 4 and a locked element gives
                    ' "Order_5- LOCKED". If the item is already shown in a panel, it becomes
                    ' "ReadOnly Order_5- LOCKED".
                    Dim TabName As String = pEAItem.name & "_" & (GlobalPanelID + 1).ToString & tLocked
                    If CheckIfInPanelDictionary(pEAItem.ID) Then TabName = cReadOnly & TabName
                    ' The string names the control type to create inside the new tab, and its
                    ' result is cast to FG_TabControl. A failed cast is handled by the
                    ' InvalidCastException branch.
                    Dim aTempTabControl As FG_TabControl = CType(pRepository.AddTab(TabName, "eaFormsGenerator.FG_TabControl"), FG_TabControl)
                    aTempTabControl.FGTC_TabName = TabName
                    If GenerateTabRequest(aTempTabControl, pEAItem, FG_FormSettings.EnableToolTipsFlag, FG_FormSettings.UseGenericFormDefinitionsFlag, FG_FormSettings.HeaderString) Then
                        Return True
                    Else
                        ' The tab is removed using the name currently held by the control, so a
                        ' failed request leaves no empty tab.
                        pRepository.RemoveTab(aTempTabControl.FGTC_TabName)
                        Return False
                    End If
                Else
                    Return GenerateFormRequest(pEAItem, FG_FormSettings.EnableToolTipsFlag, FG_FormSettings.UseGenericFormDefinitionsFlag, FG_FormSettings.HeaderString)
                End If
            End If
        Catch ex As InvalidCastException
            VELVIVANLogForm.reportException("Invalid Cast exception " & ex.ToString)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Wraps a raw element so it can take the same dialog path as HandleRequest, using this
    ''' instance's settings.
    ''' </summary>
    Friend Function FormGenerateRequestFromInForm(ByRef pElement As EA.Element) As Boolean
        Try
            Dim aEAFElement As eaFormsLibrary.EAFElement = New eaFormsLibrary.EAFElement(pElement)
            Return GenerateFormRequest(aEAFElement, FG_FormSettings.EnableToolTipsFlag, FG_FormSettings.UseGenericFormDefinitionsFlag, FG_FormSettings.HeaderString)

        Catch ex As Exception
            VELVIVANLogForm.reportException("ProcessFormRequest - No form for this element - exception ", ex.ToString)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Wraps a raw element and sends it down the tab path of HandleRequest with the Shared
    ''' repository.
    ''' </summary>
    Friend Function FormGenerateTabRequestFromInForm(ByRef pElement As EA.Element) As Boolean
        Try
            Dim aEAFElement As eaFormsLibrary.EAFElement = New eaFormsLibrary.EAFElement(pElement)
            Return HandleRequest(FG_Repository, aEAFElement, True)

        Catch ex As Exception
            VELVIVANLogForm.reportException("ProcessTabFormRequest - No form for this element - exception ", ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Opens a dialog for a named definition that matches the item's type and stereotype. It
    ''' returns True without a new dialog when FG_FormInfo.getForm reports the item.
    ''' </summary>
    Friend Function NextFormGenerateRequest(ByRef pEAItem As eaFormsLibrary.I_EAFormItem, pFormName As String) As Boolean

        Try
            If FG_FormInfo.getForm(pEAItem) Then Return True
            If FG_FormStore Is Nothing Then
                VELVIVANLogForm.info("No Formstore for element " & pEAItem.EAFObject.MetaType.ToString)
                Return False
            End If
            If pEAItem IsNot Nothing Then
                Dim aFormDefinition As eaFormsLibrary.FormDefinition
                ' The lookup uses the form name together with the object's type and the item's
                ' stereotype.
                aFormDefinition = FG_FormStore.getFDUsingName(pFormName, CStr(pEAItem.EAFObject.Type), pEAItem.Stereotype)
                If aFormDefinition Is Nothing Then
                    Dim aMsg As String = "Next form - no matching form definition"
                    aMsg = aMsg & vbCrLf
                    aMsg = aMsg & vbCrLf & "* Given form name - " & pFormName
                    aMsg = aMsg & vbCrLf & "* Element type - " & pEAItem.EAFObject.Type.ToString
                    aMsg = aMsg & vbCrLf & "* Stereotype - " & pEAItem.Stereotype.ToString
                    aMsg = aMsg & vbCrLf & vbCrLf & "Do you want to use generic form?"
                    ' The box is system-modal. Answering No returns False, while Yes falls back to
                    ' the generic definition for the item type.
                    If MsgBox(aMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.SystemModal,
                              "Next form - no matching form definition") = MsgBoxResult.No Then
                        Return False
                    End If
                    ' The generic definition is chosen by the type of pEAItem.
                    aFormDefinition = FG_FormStore.getGenericFormDefinition(pEAItem.EAFType)
                End If
                ' If the generic lookup also returns Nothing, execution reaches the final Return
                ' False. Otherwise the form opens with tooltips on and an empty header.
                If Not (aFormDefinition Is Nothing) Then Return presentForm(pEAItem, aFormDefinition, True, "", False)
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("ProcessFormRequest - No form for this element - exception ", ex.ToString)
            Return False
        End Try
        Return False
    End Function
End Class
