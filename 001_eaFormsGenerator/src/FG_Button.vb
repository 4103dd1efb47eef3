' Turns one form-definition button into a live WinForms button whose click behaviour is chosen by
' its Value text. The constructor records per-button settings from the ControlDefinition, decides
' whether the button starts disabled, and wires at most one Click handler through
' setButtonHandler. Handlers act on the owning FG_Panel held in myPanel and on the shared
' FG_Panel.FG_PanelRepository: they open add dialogs, save or close the panel, or start a new
' FG_Controller for another package, parent or form. Script buttons run VBScript or JScript
' through runScript, whose 'OK', 'RefreshPanel', '0' or error-text result decides whether the
' panel is saved, refreshed or left alone. Navigation handlers capture the panel type and save or
' close the current panel before the next form is requested.
Imports eaFormsLibrary
Imports VelriNex
Imports PririLia
Imports EA
Imports MSScriptControl

''' <summary>
''' Implements I_FG_Control so the panel can handle it like its other generated controls; the
''' interface's refresh and update members do no work for a button.
''' </summary>
Friend Class FG_Button
    Inherits Button
    Implements I_FG_Control


    ''' <summary>
    ''' Copied from the definition's DefaultValue. The Next Package and Save and Next Package
    ''' handlers treat it as the GUID of the target element, and script buttons also copy the same
    ''' text into myScript.
    ''' </summary>
    Public Property myDefaultValue As String = ""

    ''' <summary>
    ''' Set only for the Next Package, Save and Next Package, Next Form and Conditional next form
    ''' values. Only the two form handlers read it, passing it to NextFormGenerateRequest.
    ''' </summary>
    Public Property myNextPlace As String = ""

    ''' <summary>
    ''' Script text for the four values ScriptButton accepts. It may start with a 'JScript' or
    ''' 'VBScript' prefix, which runScript strips. It is empty for every other button.
    ''' </summary>
    Public Property myScript As String = ""

    ''' <summary>
    ''' Set only by the relative Next Package buttons. It is matched against the Stereotype or
    ''' MetaType of the current package or one of its ancestors.
    ''' </summary>
    Public Property myTargetParentStereotype As String = ""

    ''' <summary>
    ''' Matched against the Stereotype or MetaType of a package at or below the ancestor found with
    ''' myTargetParentStereotype. It is also the stereotype used to check that a target form exists.
    ''' </summary>
    Public Property myTargetChildStereotype As String = ""

    Private myFormToolTip As ToolTip

    ''' <summary>
    ''' Owning panel passed to the constructor; handlers read its item, element, connector and
    ''' parent type from here. RunScriptAndConditionallySaveButtonEvents re-assigns it from the
    ''' sender's parent, and the new value stays after that handler returns.
    ''' </summary>
    Private myPanel As FG_Panel
    ''' <summary>
    ''' Values that the constructor disables when the panel's LockedItem is set. Other values, such
    ''' as Add Operation or Run script, stay enabled on a locked item. Matching is exact and
    ''' case-sensitive.
    ''' </summary>
    Private DisabledIfLocked As String() = {"Add Attribute", "Add connector tag", "Save", "Add Tagged Value", "Update"}

    ''' <summary>
    ''' Shadows Control.Name so the interface sees the definition's Name, while MyBase.Name holds
    ''' the button's Value. Code reading Name through a Control reference therefore gets the Value.
    ''' </summary>
    Public Shadows Property Name As String Implements I_FG_Control.Name

    ''' <summary>
    ''' Width and height passed to the add-note dialog in AddNote_Click.
    ''' </summary>
    Protected Const cFrmWidth As Integer = 200
    Protected Const cFrmHeight As Integer = 100

    ''' <summary>
    ''' Offsets passed to frmAddNote. Both grow by 10 after each note dialog from this button, so
    ''' the first note gets 10,10 and the second 20,20.
    ''' </summary>
    Friend xinc As Integer = 10
    Friend yinc As Integer = 10

    ''' <summary>
    ''' Result strings of runScript. cOK lets conditional buttons save; cRefresh means the script
    ''' returned 2 and the panel has already been reloaded. Any other text is shown to the user as
    ''' an error.
    ''' </summary>
    Private Const cOK As String = "OK"
    Private Const cRefresh As String = "RefreshPanel"

    ''' <summary>
    ''' GUID of the element or connector handed to the script. It is kept across the Run call so the
    ''' object can be fetched again by GUID when the script returns 2.
    ''' </summary>
    Private _eGUID As String = ""

    ''' <summary>
    ''' Used both as ScriptControl language names and as the script prefixes runScript looks for.
    ''' 'JScript' is 7 characters and 'VBScript' 8, which is how many characters are cut from the
    ''' script text.
    ''' </summary>
    Private Const VBScript As String = "VBScript"
    Private Const JScript As String = "JScript"

    ''' <summary>
    ''' Constraint types passed to frmConstraint by the pre- and post-condition buttons.
    ''' </summary>
    Protected Const cConstraint_PreCondition As String = "Pre-condition"
    Protected Const cConstraint_PostCondition As String = "Post-condition"
    Friend Const cConstraint_DefaultStatus As String = "Proposed"


    ''' <summary>
    ''' Lets the panel release the button through I_FG_Control; it only calls the base
    ''' Control.Dispose.
    ''' </summary>
    Friend Sub dispose() Implements I_FG_Control.dispose
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Order matters. The panel and settings are stored first, the enabled state is decided from
    ''' the Value next, and setButtonHandler runs last. Any exception is logged, so a failing
    ''' definition leaves a partly set-up button rather than stopping the form.
    ''' </summary>
    Public Sub New(ByRef pPanel As FG_Panel, ByVal pcp As ControlDefinition, pFormToolTip As ToolTip)
        MyBase.New()

        Try
            Try

                myPanel = pPanel

                myFormToolTip = pFormToolTip

                ' Common settings from the definition are applied before the button-specific ones
                ' that follow.
                ControlSupportFunctions.setStandard(CType(Me, Control), pcp)

                Me.TextAlign = Control_support_functions.getTextAlignLabel(pcp.TextAlign)
                Me.FlatStyle = FlatStyle.Popup

                ' The Value is the action key: it picks the Click handler, the lock rule and which
                ' definition fields are kept. Text falls back to it, so a definition with a blank
                ' Text and Value 'Save' shows 'Save'.
                Dim lValue As String = pcp.Value
                Name = pcp.Name
                MyBase.Name = lValue 'Name assigned (bizarrely) to property value on serialization
                Me.Text = If(pcp.Text = "", lValue, pcp.Text)
                myDefaultValue = pcp.DefaultValue
                ' For script buttons the definition's DefaultValue holds the script itself, so
                ' myScript and myDefaultValue end up with the same text.
                If ScriptButton(lValue) Then
                    myScript = pcp.DefaultValue
                End If
                If lValue = "Next Package" Or lValue = "Save and Next Package" Or lValue = "Next Form" _
                    Or lValue = "Conditional next form" Then
                    myNextPlace = pcp.NextPlace
                End If

                ' For relative buttons DefaultValue and NextPlace carry the parent and child
                ' stereotypes. The button starts enabled only if a target form exists for them; a
                ' failed check also disables it.
                If lValue = "Next Package (relative)" Or lValue = "Save and Next Package (relative)" Then
                    myTargetParentStereotype = pcp.DefaultValue
                    myTargetChildStereotype = pcp.NextPlace
                    Me.Enabled = checkValidRelativeNextPackage(myPanel._FD.MDG, pcp.DefaultValue, pcp.NextPlace)
                End If

                'Disable controls that can be openly editable if the control is locked

                If myPanel.LockedItem And DisabledIfLocked.Contains(lValue) Then
                    Me.Enabled = False
                End If

                Me.setButtonHandler(Me, lValue)

                ' The tooltip component is optional; without one, the definition's tooltip text is
                ' ignored.
                If Not pFormToolTip Is Nothing Then
                    pFormToolTip.SetToolTip(Me, pcp.ToolTip)
                End If

            Catch ex As Exception
                VELVIVANLogForm.reportException("New button exception", ex.ToString)
            End Try
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Only the MDG and the child stereotype take part in the check. The button is usable when the
    ''' form store has an Element form for type 'Package' with that stereotype. Any exception is
    ''' logged and gives False, which disables the button.
    ''' </summary>
    Private Function checkValidRelativeNextPackage(ByVal pMDG As String, pTargetParentStereotype As String,
                                                   ByVal pTargetChildStereotype As String) As Boolean

        Try
            Return FG_Controller.FG_FormStore.formAvailable(EAFFormType.Element, pMDG, "Package", pTargetChildStereotype)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Maps the exact Value text to one Click handler. Values not listed get no handler, so such a
    ''' button does nothing when clicked. btAddActors_Click takes no arguments and several handlers
    ''' return Boolean; VB's relaxed delegate conversion lets them be attached, and their return
    ''' values are discarded.
    ''' </summary>
    Private Sub setButtonHandler(ByVal pButton As FG_Button, ByVal pValue As String)
        Try

            Select Case pValue
                Case "Cancel"
                    AddHandler pButton.Click, AddressOf CancelButtonEvent
                Case "Save"
                    AddHandler pButton.Click, AddressOf SaveButton
                Case "Update"
                    AddHandler pButton.Click, AddressOf UpdateOnly
                Case "Refresh"
                    AddHandler pButton.Click, AddressOf RefreshEvent
                Case "Detail"
                    AddHandler pButton.Click, AddressOf DetailEvent

                Case "Add note to element"
                    AddHandler pButton.Click, AddressOf btAddNoteEvent
                Case "Add Tagged Value"
                    AddHandler pButton.Click, AddressOf btAddTaggedValueEvent
                Case "Add connector tag"
                    AddHandler pButton.Click, AddressOf btAddConnectorTagEvent
                Case "Add linked element"
                    AddHandler pButton.Click, AddressOf btAddLinkedElementEvent
                Case "Add owned element"
                    AddHandler pButton.Click, AddressOf btAddOwnedElementEvent
                Case "Add owned linked element"
                    AddHandler pButton.Click, AddressOf btAddOwnedLinkedElementEvent
                Case "Add Actors"
                    AddHandler pButton.Click, AddressOf btAddActors_Click
                Case "Add PreCondition"
                    AddHandler pButton.Click, AddressOf Me.btAddPreConditionEvent
                Case "Add PostCondition"
                    AddHandler pButton.Click, AddressOf Me.btPostConditionEvent
                Case "Add Attribute"
                    AddHandler pButton.Click, AddressOf btAddAttributeEvent
                Case "Add Operation"
                    AddHandler pButton.Click, AddressOf btAddOperationEvent
                Case "Run script"
                    AddHandler pButton.Click, AddressOf RunScriptButton
                Case "Save and run script"
                    AddHandler pButton.Click, AddressOf SaveAndRunScriptButtonHandler
                Case "Run script and conditionally Save"
                    AddHandler pButton.Click, AddressOf RunScriptAndConditionallySaveButtonEvents
                Case "Up to parent"
                    AddHandler pButton.Click, AddressOf UpToParentEvent
                Case "Next Package"
                    AddHandler pButton.Click, AddressOf NextPackageEvent
                Case "Save and Next Package"

                    AddHandler pButton.Click, AddressOf SaveAndNextPackageEvent
                Case "Next Form"
                    AddHandler pButton.Click, AddressOf NextFormEvent
                Case "Conditional next form"
                    AddHandler pButton.Click, AddressOf ConditionalNextFormEvent
                Case "Next Package (relative)"
                    AddHandler pButton.Click, AddressOf NextRelativePackageEvent
                Case "Save and Next Package (relative)"
                    AddHandler pButton.Click, AddressOf SaveAndNextRelativePackageEvent
                Case Else


            End Select


        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing to refresh: a button shows no model data.
    ''' </summary>
    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl

    End Sub


    ''' <summary>
    ''' A button has no value to write back, so this always returns True.
    ''' </summary>
    Public Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Return True
    End Function

    ''' <summary>
    ''' Raised after a dialog or action has changed the model. The argument names the list or item
    ''' to reload, such as 'lvTaggedValues' or 'lvActors'.
    ''' </summary>
    Friend Event RefreshForm(ByVal ItemName As String)

#Region "Buttons Default Handlers"

    ''' <summary>
    ''' Checks that the sender is an FG_Button, and logs and stops otherwise. RefreshForm('Note') is
    ''' raised whenever AddNote_Click returns, including when it only showed the warning box.
    ''' </summary>
    Protected Sub btAddNoteEvent(ByVal sender As Object, ByVal e As EventArgs)
        Dim lReceivedName As String = sender.name
        Dim lReceivedBtn As FG_Button = Nothing

        If TypeOf sender Is FG_Button Then
            lReceivedBtn = CType(sender, FG_Button)
        Else

            VELVIVANLogForm.info("Button event received non-button")
            Exit Sub
        End If

        Try

            Me.AddNote_Click()
            RaiseEvent RefreshForm("Note")

        Catch ex As Exception
            VELVIVANLogForm.reportException("Button handler exception", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' A note is added only when a current diagram is open and the panel's element is on it. The
    ''' diagram is saved before the dialog opens. The element comes from myPanel.EAItem.EAFObject
    ''' cast to Element, so this needs an element item.
    ''' </summary>
    Private Sub AddNote_Click()

        Try
            Dim lCurrentDiagram As EA.Diagram = FG_Panel.FG_PanelRepository.GetCurrentDiagram

            If lCurrentDiagram IsNot Nothing And ItemChecks.isElementOnDiagram(lCurrentDiagram, CType(myPanel.EAItem.EAFObject, Element)) Then

                FG_Panel.FG_PanelRepository.SaveDiagram(lCurrentDiagram.DiagramID)
                Dim NewNote As New frmAddNote(FG_Panel.FG_PanelRepository, CType(myPanel.EAItem.EAFObject, Element), xinc, yinc, cFrmWidth, cFrmHeight)
                NewNote.BringToFront()
                NewNote.TopMost = True
                NewNote.ShowDialog()
                ' The offsets move on by 10 after the dialog closes, whatever its result.
                Me.xinc += 10
                Me.yinc += 10
            Else
                MsgBox("You cannot add a note to an element unless it is present on the current, opened diagram", MsgBoxStyle.Exclamation, "eaForms information - Cannot add note without diagram")

            End If


        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Opens the tagged-value dialog for the panel's element. The tagged value list is reloaded
    ''' only when the dialog closes with OK.
    ''' </summary>
    Private Sub btAddTaggedValueEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim NewTV As New frmAddTaggedValue(FG_Panel.FG_PanelRepository, CType(myPanel.EAItem.EAFObject, Element))
            NewTV.BringToFront()
            NewTV.TopMost = True
            If NewTV.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                RaiseEvent RefreshForm("lvTaggedValues")
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try


    End Sub


    ''' <summary>
    ''' Same as the element version, but the panel's item is cast to a connector, so it serves
    ''' connector forms. A non-connector item fails the cast and is logged.
    ''' </summary>
    Private Sub btAddConnectorTagEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim NewTV As New frmAddConnTaggedValue(FG_Panel.FG_PanelRepository, CType(myPanel.EAItem.EAFObject, EA.Connector))
            NewTV.BringToFront()
            NewTV.TopMost = True
            If NewTV.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                RaiseEvent RefreshForm("lvTaggedValues")
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Picks the package the new element goes in: the package itself when the panel shows a package
    ''' element, otherwise the package that contains the element. For non-element items no package
    ''' is found and nothing happens. The current element is passed with flags True, False; the
    ''' owned variants below pass False, True and True, True.
    ''' </summary>
    Private Sub btAddLinkedElementEvent(sender As Object, e As EventArgs)

        Try

            If myPanel.EAItem IsNot Nothing Then


                Dim lParentPackage As EA.Package = Nothing

                If myPanel.EAItem.EAFType = EAFFormType.Element Then
                    Dim lPackageElement As Element = myPanel.Element

                    If lPackageElement.Type = "Package" Then
                        lParentPackage = FG_Panel.FG_PanelRepository.GetPackageByGuid(myPanel.Element.ElementGUID)
                    Else
                        lParentPackage = FG_Panel.FG_PanelRepository.GetPackageByID(myPanel.Element.PackageID)
                    End If
                End If

                If lParentPackage IsNot Nothing Then
                    Dim addElement As New frmAddElement(FG_Panel.FG_PanelRepository, lParentPackage,
                                                        CType(myPanel.EAItem.EAFObject, EA.Element), True,
                                                        False, "Add linked element")

                    addElement.BringToFront()
                    addElement.TopMost = True
                    ' Only an OK result triggers a reload here.
                    If addElement.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        RaiseEvent RefreshForm("Add linked element")
                    End If
                End If

            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same package choice as the linked version. The parent element passed is the
    ''' package's own element when the panel shows a package, otherwise the current element.
    ''' RefreshForm is raised whatever the dialog result.
    ''' </summary>
    Private Sub btAddOwnedElementEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try

            If myPanel.EAItem IsNot Nothing Then


                Dim lParentPackage As EA.Package = Nothing
                Dim lParentElement As Element = Nothing

                If myPanel.EAItem.EAFType = EAFFormType.Element Then
                    Dim lPackageElement As Element = myPanel.Element

                    If lPackageElement.Type = "Package" Then
                        lParentPackage = FG_Panel.FG_PanelRepository.GetPackageByGuid(myPanel.Element.ElementGUID)
                        lParentElement = lParentPackage.Element
                    Else
                        lParentPackage = FG_Panel.FG_PanelRepository.GetPackageByID(myPanel.Element.PackageID)
                        lParentElement = myPanel.EAItem.EAFObject
                    End If
                End If

                If lParentPackage IsNot Nothing Then
                    Dim addElement As New frmAddElement(FG_Panel.FG_PanelRepository, lParentPackage,
                                                        lParentElement, False,
                                                        True, "Add owned element")

                    addElement.BringToFront()
                    addElement.TopMost = True
                    addElement.ShowDialog()
                    RaiseEvent RefreshForm("Add owned element")
                End If

            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Combines the two previous handlers: same package choice, the current element as parent, both
    ''' flags True, and a reload after the dialog whatever its result.
    ''' </summary>
    Private Sub btAddOwnedLinkedElementEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try

            If myPanel.EAItem IsNot Nothing Then


                Dim lParentPackage As EA.Package = Nothing

                If myPanel.EAItem.EAFType = EAFFormType.Element Then
                    Dim lPackageElement As Element = myPanel.Element

                    If lPackageElement.Type = "Package" Then
                        lParentPackage = FG_Panel.FG_PanelRepository.GetPackageByGuid(myPanel.Element.ElementGUID)
                    Else
                        lParentPackage = FG_Panel.FG_PanelRepository.GetPackageByID(myPanel.Element.PackageID)
                    End If
                End If

                If lParentPackage IsNot Nothing Then
                    Dim addElement As New frmAddElement(FG_Panel.FG_PanelRepository, lParentPackage,
                                                        CType(myPanel.EAItem.EAFObject, EA.Element), True,
                                                        True, "Add Owned and linked element")

                    addElement.BringToFront()
                    addElement.TopMost = True
                    addElement.ShowDialog()
                    RaiseEvent RefreshForm("Add Owned and linked element")
                End If

            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    Private Sub TestButtonEvents(ByVal msg As String)
        MsgBox("My alert received " & msg)


    End Sub

    ''' <summary>
    ''' Opens the operation dialog with Nothing as its first argument and the panel's object as
    ''' owner. Only an OK result reloads the operation list.
    ''' </summary>
    Private Sub btAddOperationEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim newOperation As frmOperation = New frmOperation(Nothing, FG_Panel.FG_PanelRepository, myPanel.EAItem.EAFObject, "eaForms edit operation")

            newOperation.Text = "eaForms - Add operation"
            newOperation.TopMost = True
            If newOperation.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                RaiseEvent RefreshForm("lvOperations")
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Mirror of the operation button for attributes. Unlike Add Operation, this value is in
    ''' DisabledIfLocked.
    ''' </summary>
    Private Sub btAddAttributeEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim newAttr As frmAttribute = New frmAttribute(Nothing, FG_Panel.FG_PanelRepository, myPanel.EAItem.EAFObject,
                                                           "eaForms Edit Attribute")
            newAttr.Text = "eaForms - Add attribute"
            newAttr.TopMost = True
            If newAttr.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                RaiseEvent RefreshForm("lvAttributes")
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' True for the four values whose DefaultValue is a script: Save and run script, Run script and
    ''' conditionally Save, Run script, and Conditional next form.
    ''' </summary>
    Private Function ScriptButton(ByVal pName As String) As Boolean

        Try
            If pName = "Save and run script" Or pName = "Run script and conditionally Save" Or pName = "Run script" _
            Or pName = "Conditional next form" Then
                Return True

            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Runs the sender's script without saving or reloading the panel object first. 'OK' and
    ''' 'RefreshPanel' pass silently. Anything else, such as '0', '-1' or the error text built by
    ''' runScript, is shown in a warning box.
    ''' </summary>
    Protected Sub RunScriptButton(ByVal sender As Object, ByVal e As EventArgs)

        Dim lReceivedName As String = sender.name
        Dim lReceivedBtn As FG_Button = CType(sender, FG_Button)


        Try

            Try

                Dim lReturnValMessage As String = runScript(lReceivedBtn.myScript, False)

                If lReturnValMessage <> cRefresh And lReturnValMessage <> cOK Then

                    MsgBox("Script result not OK or refresh " & vbCrLf & lReturnValMessage, MsgBoxStyle.Exclamation,
                   Title:="Script button - script returning error condition")

                End If

            Catch ex As Exception
                VELVIVANLogForm.reportException("Exception running my script " & ex.ToString)
            End Try

        Catch ex2 As InvalidCastException
            VELVIVANLogForm.reportException(ex2.ToString)
        Catch ex As Exception
            VELVIVANLogForm.reportException("Button handler exception", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Saves first and stops if the save fails. On a form panel the form is closed with OK before
    ''' the script runs, so the script works on saved data with the form no longer shown. runScript
    ''' gets True, so the element or connector is fetched again by ID before the script sees it.
    ''' </summary>
    Protected Sub SaveAndRunScriptButtonHandler(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim lButton As FG_Button = CType(sender, FG_Button)
            Dim lPanel As FG_Panel = CType(lButton.Parent, FG_Panel)

            If Not lPanel.SavePanelContents() Then
                Exit Sub
            End If

            ' Set only after the save above has succeeded.
            lPanel.SavedContentsOnButtonScript = True

            Dim lform As FG_Form = Nothing

            If lPanel.FG_Panel_ParentType = FG_Panel.PanelType.Form Then
                lform = CType(lPanel.Parent, FG_Form)
                If Not lform Is Nothing Then

                    lform.DialogResult = DialogResult.OK
                    lform.Visible = False
                    lform.Close()

                End If
            End If


            Try
                Dim lReturnValMessage As String = runScript(lButton.myScript, True)

                If lReturnValMessage <> cRefresh And lReturnValMessage <> cOK Then
                    MsgBox("Script result not OK or refresh " & vbCrLf & lReturnValMessage, MsgBoxStyle.Exclamation,
                   "Save and run script button - script returning error condition")
                End If

            Catch ex As Exception
                VELVIVANLogForm.reportException("Exception running my script " & ex.ToString)
            End Try

        Catch ex2 As InvalidCastException
            VELVIVANLogForm.reportException(ex2.ToString)

        Catch ex As Exception
            VELVIVANLogForm.reportException("Button handler exception", ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Reverses the order of the save-and-run button: the script runs first, and the panel is saved
    ''' only when it returns 'OK'. A result of '0', 'RefreshPanel', '-1' or error text leaves the
    ''' data unsaved and the form open.
    ''' </summary>
    Protected Sub RunScriptAndConditionallySaveButtonEvents(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim lButton As FG_Button = CType(sender, FG_Button)
            Dim lResult As String
            Dim lForm As FG_Form = Nothing

            Try

                ' Tests Me.Parent but takes the panel from the sender's parent. These are the same
                ' control, because setButtonHandler attaches the handler to Me.
                If TypeOf Me.Parent Is FG_Panel Then
                    myPanel = CType(sender.parent, FG_Panel)
                    If myPanel.FG_Panel_ParentType = FG_Panel.PanelType.Form Then
                        lForm = CType(myPanel.Parent, FG_Form)
                    End If
                Else
                    Dim lParentName As String = Me.Parent.ToString
                    VELVIVANLogForm.reportAppError("Button sender is NOT FG_Panel" & lParentName)
                    Exit Sub
                End If

                lResult = runScript(lButton.myScript, False)

                If lResult = cOK Then
                    If myPanel.SavePanelContents() = False Then
                        Exit Sub
                    End If
                    myPanel.SavedContentsOnButtonScript = True
                    ' CloseAndUpdate is recorded on the panel before the form is closed.
                    myPanel.MyDialogExitAction = FG_Panel.PanelExitAction.CloseAndUpdate

                    If Not lForm Is Nothing Then
                        lForm.DialogResult = DialogResult.OK
                        lForm.Visible = False
                        lForm.Close()
                    End If
                Else
                    VELVIVANLogForm.info("Script results false - form data not saved")
                End If

            Catch ex As Exception
                VELVIVANLogForm.reportException("Exception running my script " & ex.ToString)
            End Try

        Catch ex2 As InvalidCastException
            VELVIVANLogForm.reportException(ex2.ToString)
        Catch ex As Exception
            VELVIVANLogForm.reportException("Button handler exception", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a fresh ScriptControl on each call and selects the language from an optional prefix.
    ''' It exposes Repository, FormDepth and the panel's element, package or connector as global
    ''' objects, then calls the script's main with no arguments. It returns cOK, cRefresh, '0', the
    ''' error description, or -1 for form types other than element and connector. Callers store the
    ''' result in a String, so -1 becomes '-1'.
    ''' </summary>
    Private Function runScript(ByVal pScript As String, ByVal pUpdateElement As Boolean) As Object

        Dim lScriptCtl As ScriptControl = New ScriptControlClass

        ' Starts as OK, so a script too short to run is returned as OK untouched.
        Dim lScriptResult As String = cOK

        ' Two step procedure - using separate sub ot run  script and conditional subs to process result.

        Try

            lScriptCtl.Language = VBScript

            ' Example: 'JScript  function main(){return 2;}' loses its first 7 characters and is
            ' trimmed, leaving 'function main(){return 2;}' to run as JScript. Text with no prefix
            ' runs as VBScript and is not trimmed.
            If Microsoft.VisualBasic.Left(pScript, 7) = JScript Then
                lScriptCtl.Language() = JScript
                pScript = Microsoft.VisualBasic.Right(pScript, Len(pScript) - 7)
                pScript = pScript.Trim()
            ElseIf Microsoft.VisualBasic.Left(pScript, 8) = VBScript Then
                lScriptCtl.Language() = VBScript
                pScript = Microsoft.VisualBasic.Right(pScript, Len(pScript) - 8)
                pScript = pScript.Trim()
            End If
            ' Reset clears any code and objects from the control before the new ones are added.
            lScriptCtl.Reset()
            ' Scripts of ten characters or fewer, measured after any language prefix and the
            ' whitespace around the rest are cut, are never run and count as OK. An empty
            ' script therefore lets a conditional save go ahead.
            If pScript.Length > 10 Then
                ' AllowUI lets the script show its own dialogs. The True argument to AddObject
                ' makes each object's members callable without naming the object.
                lScriptCtl.AllowUI = True
                lScriptCtl.AddObject("Repository", FG_Panel.FG_PanelRepository, True)
                lScriptCtl.AddObject("FormDepth", FG_Controller.FG_FormDepth, True)

                ' The object handed over depends on the form definition's type, while the refresh
                ' branch below depends on the item's type.
                Select Case CType(myPanel._FD.EAFormType, EAFFormType)
                    Case EAFFormType.Connector
                        ' need to reload to ensure available to save
                        ' NB type unknown

                        If pUpdateElement Then

                            ' Only the save-and-run button passes True, so only that path reloads
                            ' by ID after the panel has been saved.
                            myPanel.Connector = FG_Panel.FG_PanelRepository.GetConnectorByID(myPanel.Connector.ConnectorID)

                        End If

                        _eGUID = myPanel.Connector.ConnectorGUID
                        lScriptCtl.AddObject("Connector", myPanel.Connector, True)
                    Case EAFFormType.Element

                        If pUpdateElement Then
                            myPanel.Element = FG_Panel.FG_PanelRepository.GetElementByID(myPanel.Element.ElementID)
                        End If

                        ' Saved in case new element has been saved and the ID is changed
                        _eGUID = myPanel.Element.ElementGUID
                        lScriptCtl.AddObject("Element", myPanel.Element, True)

                        ' For a package element, the EA.Package found by the element's GUID is
                        ' also exposed as 'Package'.
                        If myPanel.Element.Type = "Package" Then
                            Dim x1 As EA.Package
                            x1 = FG_Panel.FG_PanelRepository.GetPackageByGuid(myPanel.Element.ElementGUID)
                            lScriptCtl.AddObject("Package", x1, True)
                        End If
                    Case Else
                        ' not connector or element so ignore for now
                        ' potentially any other object is possible
                        Return -1
                End Select


                ' AddCode loads the whole script text, and a syntax error raises here. That error
                ' is caught below and turned into the returned error text.
                lScriptCtl.AddCode(pScript)

                Dim Parameters() As Object

                ' ReDim to -1 gives an empty array, so main is called with no arguments.
                ReDim Parameters(-1)

                ' Message this as a result of a user action ie UpToParentEvent(...) - if it was in thread then the mouse spinning stop.

                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                ' The script must define a procedure called main, and its return value becomes the
                ' result.
                lScriptResult = lScriptCtl.Run("main", Parameters)
                System.Windows.Forms.Cursor.Current = Cursors.Default

                ' A main that returns no value counts as OK.
                If lScriptResult Is Nothing Then
                    Return cOK
                End If

                ' A numeric 2 reloads the item by the GUID saved above, puts it back into EAItem
                ' and refreshes the panel. This test comes before the '0' test, so 2 never turns
                ' into OK.
                If IsNumeric(lScriptResult) AndAlso lScriptResult = 2 Then

                    Select Case CType(myPanel.EAItem.EAFType, EAFFormType)
                        Case EAFFormType.Element
                            myPanel.Element = FG_Panel.FG_PanelRepository.GetElementByGuid(_eGUID)
                            myPanel.EAItem.EAFObject = myPanel.Element
                        Case EAFFormType.Connector
                            myPanel.Connector = FG_Panel.FG_PanelRepository.GetConnectorByGuid(_eGUID)
                            myPanel.EAItem.EAFObject = myPanel.Connector
                    End Select
                    myPanel.RefreshPanel(False)
                    Return cRefresh
                End If

                ' Every value other than '0' becomes OK. For example, 1, True or 'done' all let a
                ' conditional save go ahead, while 0 is returned as '0' and blocks it.
                If lScriptResult <> "0" Then
                    lScriptResult = cOK
                End If

                VELVIVANLogForm.info("my script control result = " & lScriptResult)
            End If

        Catch ex As Exception

            ' ScriptControl.Error holds the failing script's details. They are joined into one
            ' text that is logged and returned, so callers show it in their warning box.
            Dim lError As MSScriptControl.Error
            lError = lScriptCtl.Error
            lScriptResult = vbCrLf
            lScriptResult = lScriptResult & "Description: " & lError.Description & vbCrLf & vbCrLf
            lScriptResult = lScriptResult & "Source: " & lError.Source & vbCrLf
            lScriptResult = lScriptResult & "Line: " & lError.Line & ", Column: " & lError.Column & vbCrLf
            lScriptResult = lScriptResult & "Text: " & lError.Text & vbCrLf
            lScriptResult = lScriptResult & "Help File: " & lError.HelpFile & vbCrLf
            lScriptResult = lScriptResult & "Help Context: " & lError.HelpContext & vbCrLf
            lError = Nothing
            VELVIVANLogForm.reportException("Exception running my script " & ex.ToString & " Script error message " & lScriptResult)
        End Try

        Return lScriptResult
    End Function

#End Region


#Region "General Button Handlers"

    ''' <summary>
    ''' A form panel closes through the form's cancel path. A tab panel is marked CloseAndIgnore
    ''' before CloseTab runs. Any other container is only logged.
    ''' </summary>
    Private Sub CancelButtonEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try

            If myPanel.FG_Panel_ParentType = FG_Panel.PanelType.Form Then
                Dim lForm As FG_Form = CType(myPanel.Parent, FG_Form)
                lForm.CloseFormCancel()


            ElseIf myPanel.FG_Panel_ParentType = FG_Panel.PanelType.Tab Then
                Dim lTabControl As FG_TabControl = CType(myPanel.Parent, FG_TabControl)

                myPanel.MyDialogExitAction = FG_Panel.PanelExitAction.CloseAndIgnore
                myPanel.CloseTab(FG_Panel.FG_PanelRepository, lTabControl)
            Else

                VELVIVANLogForm.info("Save for non valid container")
                Exit Sub
            End If

        Catch ex2 As InvalidCastException
            VELVIVANLogForm.reportException(ex2.ToString)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Saves before closing; when SavePanelContents returns False the container stays open. Form
    ''' panels close through CloseFormOK and tab panels through CloseTab, without changing the exit
    ''' action.
    ''' </summary>
    Private Sub SaveButton(ByVal sender As Object, ByVal e As EventArgs)

        Try

            If Not myPanel.SavePanelContents Then
                Exit Sub
                'allow for error form to appear
            End If

            If myPanel.FG_Panel_ParentType = FG_Panel.PanelType.Form Then
                Dim lForm As FG_Form = CType(myPanel.Parent, FG_Form)
                lForm.CloseFormOK()

            ElseIf myPanel.FG_Panel_ParentType = FG_Panel.PanelType.Tab Then
                Dim lTabControl As FG_TabControl = CType(myPanel.Parent, FG_TabControl)

                myPanel.CloseTab(FG_Panel.FG_PanelRepository, lTabControl)
            Else

                VELVIVANLogForm.info("Save for non valid container")
                Exit Sub
            End If

        Catch ex2 As InvalidCastException
            VELVIVANLogForm.reportException(ex2.ToString)
        Catch ex As Exception
            VELVIVANLogForm.reportException("Update exception = " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Saves through SaveOnlyPanelButton and leaves the form open. Clicks from a button whose
    ''' parent is not an FG_Panel are ignored.
    ''' </summary>
    Private Sub UpdateOnly(ByVal sender As Object, ByVal e As EventArgs)

        Try
            'For saving only not closing - cast not crucial but parent must be windows.forms.panel?
            If TypeOf (sender.parent) Is FG_Panel Then
                Dim lPanel As FG_Panel = CType(sender.Parent, FG_Panel)
                lPanel.SaveOnlyPanelButton()

            Else

                Exit Sub
            End If

        Catch ex2 As InvalidCastException
            VELVIVANLogForm.reportException(ex2.ToString)
        Catch ex As Exception
            VELVIVANLogForm.reportException("Update exception = " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' For element items the element is reread from the repository before the panel redraws with
    ''' RefreshPanel(True). Other item types are only redrawn.
    ''' </summary>
    Private Sub RefreshEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try

            If myPanel.EAItem.EAFType = EAFFormType.Element Then
                myPanel.Element.Refresh()
            End If

            myPanel.RefreshPanel(True)

        Catch ex2 As InvalidCastException
            VELVIVANLogForm.reportException(ex2.ToString)


        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Saves, closes the panel and its container, and only then records CloseUpdateAndLaunchEA as
    ''' the panel's exit action. A failed save stops before any of this.
    ''' </summary>
    Private Sub DetailEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try
            If Not myPanel.SavePanelContents Then
                Exit Sub
                'allow for error form to appear
            End If

            myPanel.closePanelAndContainer()

            myPanel.MyDialogExitAction = FG_Panel.PanelExitAction.CloseUpdateAndLaunchEA


        Catch ex2 As InvalidCastException
            VELVIVANLogForm.reportException(ex2.ToString)
        Catch ex As Exception
            VELVIVANLogForm.reportException("Update exception = " & ex.ToString)
        End Try

    End Sub


#End Region

#Region "Element Level Button Handlers"


    ''' <summary>
    ''' Opens the constraint dialog for a Pre-condition on the panel's object. An OK result reloads
    ''' the pre-condition list.
    ''' </summary>
    Private Sub btAddPreConditionEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim NewCon As frmConstraint = New frmConstraint(cConstraint_PreCondition, FG_Panel.FG_PanelRepository,
                                                            myPanel.EAItem.EAFObject)
            NewCon.Text = " Add Pre-condition"
            If NewCon.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                RaiseEvent RefreshForm("lvPreConditions")
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Same as the pre-condition handler, but uses the Post-condition type and reloads the
    ''' post-condition list.
    ''' </summary>
    Private Sub btPostConditionEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim NewCon As frmConstraint = New frmConstraint(cConstraint_PostCondition, FG_Panel.FG_PanelRepository,
                                                            myPanel.EAItem.EAFObject)
            NewCon.Text = " Add Post-condition"
            If NewCon.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                RaiseEvent RefreshForm("lvPostConditions")
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try

    End Sub


#End Region

#Region "NextPackage&Form buttons"

    ''' <summary>
    ''' Moves to a package found by stereotype relative to the current one, without saving the
    ''' current panel. When no target is found, the button turns red and is disabled. Otherwise the
    ''' panel closes and a new FG_Controller opens the target with generic form definitions.
    ''' HandleRequest gets False when the old panel was a form and True otherwise.
    ''' </summary>
    Private Function NextRelativePackageEvent(ByVal sender As Object, ByVal e As EventArgs) As Boolean

        Try
            Dim lTargetPackage As EA.Element
            Dim lPanelType = myPanel.FG_Panel_ParentType ' save panel type in case the panel is destroyed before we create a new form

            lTargetPackage = getp()

            If lTargetPackage Is Nothing Then

                Me.BackColor = Color.Red
                Me.Enabled = False
                Return False
            End If

            myPanel.closePanelAndContainer()

            Dim lNextPanel As New FG_Controller(FG_Panel.FG_PanelRepository, True)

            lNextPanel.FG_FormSettings.HeaderString = ""
            lNextPanel.FG_FormSettings.UseGenericFormDefinitionsFlag = True
            lNextPanel.FG_FormSettings.EnableToolTipsFlag = True


            If FG_Controller.FG_FormStore IsNot Nothing And lTargetPackage IsNot Nothing Then
                If lPanelType = FG_Panel.PanelType.Form Then
                    Return lNextPanel.HandleRequest(FG_Panel.FG_PanelRepository,
                                                    New EAFElement(lTargetPackage), False)
                Else
                    Return lNextPanel.HandleRequest(FG_Panel.FG_PanelRepository,
                                                    New EAFElement(lTargetPackage), True)
                End If


            End If

        Catch ex2 As InvalidCastException
            VELVIVANLogForm.reportException(ex2.ToString)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Uses the same search as the relative button, but saves and closes the current panel with
    ''' SavePanelAndClose(True, True) before the target opens. A failed save stops the move, and a
    ''' failed HandleRequest is reported in a message box.
    ''' </summary>
    Private Sub SaveAndNextRelativePackageEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim lTargetPackage As EA.Element
            lTargetPackage = getp()

            If lTargetPackage Is Nothing Then

                Me.BackColor = Color.Red
                Me.Enabled = False
                Exit Sub
            End If

            If Not myPanel.SavePanelAndClose(True, True) Then
                Exit Sub
            End If

            Dim lNextPanel As New FG_Controller(FG_Panel.FG_PanelRepository, True)

            lNextPanel.FG_FormSettings.HeaderString = ""
            lNextPanel.FG_FormSettings.UseGenericFormDefinitionsFlag = True
            lNextPanel.FG_FormSettings.EnableToolTipsFlag = True

            Dim lPanelType = myPanel.FG_Panel_ParentType ' save panel type in case the panel is destroyed before we create a new form

            If FG_Controller.FG_FormStore IsNot Nothing And lTargetPackage IsNot Nothing Then
                If lPanelType = FG_Panel.PanelType.Form Then
                    If Not lNextPanel.HandleRequest(FG_Panel.FG_PanelRepository, New EAFElement(lTargetPackage), False) Then
                        MsgBox(
                        "Although a valid GUID for this model eaForms is unable to process this package/element - this may because there isn't a valid eaForm definition available",
                        MsgBoxStyle.SystemModal + MsgBoxStyle.YesNo)
                    End If
                Else
                    If Not lNextPanel.HandleRequest(FG_Panel.FG_PanelRepository, New EAFElement(lTargetPackage), True) Then
                        MsgBox(
                        "Although a valid GUID for this model eaForms is unable to process this package/element - this may because there isn't a valid eaForm definition available",
                        MsgBoxStyle.SystemModal + MsgBoxStyle.YesNo)
                    End If
                End If


            End If

        Catch ex2 As InvalidCastException
            VELVIVANLogForm.reportException(ex2.ToString)

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try


    End Sub


    ''' <summary>
    ''' Turns the package found by getTargetPackageGUID into the element with the package's GUID.
    ''' Returns Nothing when no package matches or on any error.
    ''' </summary>
    Private Function getp() As EA.Element

        Try

            Dim ltargetPackage As EA.Package
            Dim ltargetPackageElement As Element
            ltargetPackage = getTargetPackageGUID(myTargetParentStereotype, myTargetChildStereotype)

            If ltargetPackage Is Nothing Then
                Return Nothing
            Else


                ltargetPackageElement = FG_Panel.FG_PanelRepository.GetElementByGuid(ltargetPackage.PackageGUID)


                Return ltargetPackageElement
            End If


        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Works only when the panel shows an element that is itself a package, since the package is
    ''' looked up by the element's GUID. Example: with parent 'Domain' and child 'Requirements', it
    ''' climbs from the current package to the nearest package stereotyped or meta-typed 'Domain'.
    ''' It then searches that package and its descendants for 'Requirements'. If either step fails,
    ''' the result is Nothing.
    ''' </summary>
    Private Function getTargetPackageGUID(myParent As Object, myChild As Object) As EA.Package
        Try
            Dim pTargetPackage As EA.Element = Nothing

            Dim lEAFI As I_EAFormItem = myPanel.EAItem

            If lEAFI.EAFType <> EAFFormType.Element Then
                Return Nothing
            End If

            Dim lElement As EA.Element = lEAFI.EAFObject

            Dim pParentPackage As EA.Package = FG_Panel.FG_PanelRepository.GetPackageByGuid(lElement.ElementGUID)

            If pParentPackage Is Nothing Then
                Return Nothing
            End If

            pParentPackage = getAncestorWithStereotype(pParentPackage, CType(myParent, String)) 'start with panel element - if its that element passed then easy 
            ' Recursive code could be used DFS or BFS should achieve - metamodel kind of assumed so no Bos or pets directly under packages

            If pParentPackage Is Nothing Then
                Return Nothing
            End If

            Dim pChildPackage As EA.Package = getChildWithStereotypeBreadthFirst(pParentPackage,
                                                                                 CType(myChild, String))

            Return pChildPackage
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Tests the package itself first, then its parent, one level per recursive call. A package
    ''' with ParentID 0 returns Nothing before its stereotype is tested, so a root package never
    ''' matches. A package matches when either its Stereotype or its MetaType equals pStereo.
    ''' </summary>
    Private Function getAncestorWithStereotype(ByVal pPackage As EA.Package, ByVal pStereo As String) As EA.Package

        Try

            Dim lPackageName As String = " Stereotype = " & pPackage.Element.Stereotype & ", MetaType = " &
                                         pPackage.Element.MetaType

            If pPackage.ParentID = 0 Then
                Return Nothing
            End If

            If pPackage.Element.Stereotype = pStereo _
                Or pPackage.Element.MetaType = pStereo Then
                Return pPackage
            End If

            Return getAncestorWithStereotype(FG_Panel.FG_PanelRepository.GetPackageByID(pPackage.ParentID), pStereo)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the package itself if it matches, else the first direct child that matches, in
    ''' collection order. Only then does it recurse into each child in turn, so below the first
    ''' level one child's whole subtree is searched before the next child's. Returns Nothing for a
    ''' Nothing package or when nothing matches.
    ''' </summary>
    Private Function getChildWithStereotypeBreadthFirst(ByVal pPackage As EA.Package,
                                                        ByVal pStereo As String) As EA.Package

        Try

            If pPackage Is Nothing Then
                Return Nothing
            End If

            Dim lPackageName As String = " Stereotype = " & pPackage.Element.Stereotype &
                                         ", MetaType = " & pPackage.Element.MetaType

            If pPackage.Element.Stereotype = pStereo _
                Or pPackage.Element.MetaType = pStereo Then
                Return pPackage
            End If


            'check for a child with the stereotype
            ' NB for nesting to check eventually if child stereotype is PARENT Stereotype of child - very hard as one child form could appear in multiple parents
            For Each lPackage In pPackage.Packages
                If lPackage.Element.Stereotype = pStereo Or lPackage.Element.MetaType = pStereo Then
                    Return lPackage
                End If
            Next

            'only after all direct children checked then iterate on children
            For Each lPackage In pPackage.Packages
                Dim lx As EA.Package = getChildWithStereotypeBreadthFirst(lPackage, pStereo)
                If lx IsNot Nothing Then
                    Return lx
                End If
            Next


            Return Nothing
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs both searches in one call. A missing ancestor gives Nothing, because the child search
    ''' accepts Nothing.
    ''' </summary>
    Private Function getChildOfAncestor(pPackage As EA.Package, pSTAncestor As String,
                                        pSTChild As String) As EA.Package
        '' On the basis that the child class is known then breadth first

        Try
            Dim lAncestorPackage As EA.Package = getAncestorWithStereotype(pPackage, pSTAncestor)
            Dim lChildPackage As EA.Package = getChildWithStereotypeBreadthFirst(lAncestorPackage, pSTChild)

            Return lChildPackage
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the element above the current one. For a package element that is the element of its
    ''' containing package; for any other element it is the parent element when ParentID is set,
    ''' else the containing package's element. For example, a class nested in element 12 goes to 12,
    ''' and a class placed directly in package P goes to P's element. The current panel is saved and
    ''' closed before the parent opens, and a failed save stops the move.
    ''' </summary>
    Private Function UpToParentEvent(ByVal sender As Object, ByVal e As EventArgs) As Boolean
        'Determine parent element

        Try

            Dim lCurrentElement As EA.Element = Nothing
            Dim lParentElement As EA.Element = Nothing
            Dim lCurrentPackage As EA.Package = Nothing
            Dim lPackage As EA.Package = Nothing

            If Not myPanel.EAItem.EAFType = EAFFormType.Element Then
                Return False
            End If

            lCurrentElement = myPanel.EAItem.EAFObject

            If Not lCurrentElement Is Nothing Then
                ' test required in case for connector
                ' page passed?? - comes down to what assigned to the EAItem

                If lCurrentElement.Type = "Package" Then
                    ' A package whose PackageID is 0 has nothing above it, so the move is refused.
                    If lCurrentElement.PackageID = 0 Then
                        Return False

                    End If
                    lCurrentPackage = FG_Panel.FG_PanelRepository.GetPackageByID(lCurrentElement.PackageID)
                    ' The containing package's element is fetched by the package's GUID.
                    lParentElement = FG_Panel.FG_PanelRepository.GetElementByGuid(lCurrentPackage.PackageGUID)

                Else

                    If lCurrentElement.ParentID = 0 Then

                        lPackage = FG_Panel.FG_PanelRepository.GetPackageByID(lCurrentElement.PackageID)
                        lParentElement = FG_Panel.FG_PanelRepository.GetElementByGuid(lPackage.PackageGUID)
                    Else
                        lParentElement = FG_Panel.FG_PanelRepository.GetElementByID(lCurrentElement.ParentID)
                    End If
                End If

                If lParentElement Is Nothing Then
                    MsgBox("The parent is not a valid target", MsgBoxStyle.SystemModal)
                    Return False
                End If

                If Not myPanel.SavePanelAndClose(True, True) Then

                    Return False
                    'allow for error form to appear
                End If

                'because of focus issues and timing the form has to be closed before exit of code

                Dim lPanelType As FG_Panel.PanelType = myPanel.FG_Panel_ParentType

                Dim lNextPanel As New FG_Controller(FG_Panel.FG_PanelRepository, True)

                lNextPanel.FG_FormSettings.HeaderString = ""
                lNextPanel.FG_FormSettings.UseGenericFormDefinitionsFlag = True
                lNextPanel.FG_FormSettings.EnableToolTipsFlag = True

                If FG_Controller.FG_FormStore IsNot Nothing Then
                    If lPanelType = FG_Panel.PanelType.Form Then
                        Return lNextPanel.HandleRequest(FG_Panel.FG_PanelRepository, New EAFElement(lParentElement), False)
                    Else
                        Return lNextPanel.HandleRequest(FG_Panel.FG_PanelRepository, New EAFElement(lParentElement), True)
                    End If

                End If
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' myDefaultValue must be a GUID valid in this model; otherwise the user is told and nothing
    ''' changes. The panel is then closed with SavePanelAndClose(False, True), and the element with
    ''' that GUID opens through a new FG_Controller. The Click event discards the Boolean result.
    ''' </summary>
    Private Function NextPackageEvent(ByVal sender As Object, ByVal e As EventArgs) As Boolean

        Try

            Dim lPanelType = myPanel.FG_Panel_ParentType ' save panel type in case the panel is destroyed before we create a new form
            ' coding to seperate opening a form and 
            'don't want to save and delete data from a form if the form target is not available

            ' myDefaultValue should always be the package target guid - given by the developer
            ' This is to ensure stability of the model more than anything

            ' not reliant on name of package. Also allows stereotype on one 
            ' package and name of Next Package button is named the same way 
            ' ad infinitum or in a cycle.

            If VelriNex.ItemChecks.isValidObjectGUIDForThisModel(FG_Panel.FG_PanelRepository, myDefaultValue) Then
                ' Runs once the target GUID is checked. Its first argument is False where the
                ' save-and-move buttons pass True.
                If Not myPanel.SavePanelAndClose(False, True) Then
                    Return False
                End If
                'Get the element target from the GUID provided
                Dim lFGTarget As Element = FG_Panel.FG_PanelRepository.GetElementByGuid(myDefaultValue)

                Dim lNextPanel As New FG_Controller(FG_Panel.FG_PanelRepository, True)

                lNextPanel.FG_FormSettings.HeaderString = ""
                lNextPanel.FG_FormSettings.UseGenericFormDefinitionsFlag = True
                lNextPanel.FG_FormSettings.EnableToolTipsFlag = True


                If FG_Controller.FG_FormStore IsNot Nothing And lFGTarget IsNot Nothing Then

                    If lPanelType = FG_Panel.PanelType.Form Then
                        Return lNextPanel.HandleRequest(FG_Panel.FG_PanelRepository, New EAFElement(lFGTarget), False)
                    Else
                        Return lNextPanel.HandleRequest(FG_Panel.FG_PanelRepository, New EAFElement(lFGTarget), True)

                    End If


                End If

            Else

                MsgBox("The target package specified in the form is not valid", MsgBoxStyle.SystemModal)

            End If

        Catch ex2 As InvalidCastException
            VELVIVANLogForm.reportException(ex2.ToString)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Follows the same flow as NextPackageEvent, but SavePanelAndClose gets True as its first
    ''' argument. A failed HandleRequest is reported in a message box.
    ''' </summary>
    Private Sub SaveAndNextPackageEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try

            ' The target GUID is checked first, so an invalid target leaves the form open and
            ' unsaved.

            'coding to seperate opening a form and 
            'don't want to save and delete data from a form if the form target is not available
            'myDefaultValue should always be the package target guid

            ' not reliant on name of package. Also allows stereotype on one 
            ' package and name of Next Package button is named the same way 
            ' ad infinitum or in a cycle - now  myDefaultValue  - using DefaultValue tag to enter GUID

            If VelriNex.ItemChecks.isValidObjectGUIDForThisModel(FG_Panel.FG_PanelRepository, myDefaultValue) Then
                If Not myPanel.SavePanelAndClose(True, True) Then
                    Exit Sub
                End If
                'Get the element target from the GUID provided
                Dim lFGTarget As Element = FG_Panel.FG_PanelRepository.GetElementByGuid(myDefaultValue)

                Dim lNextPanel As New FG_Controller(FG_Panel.FG_PanelRepository, True)

                lNextPanel.FG_FormSettings.HeaderString = ""
                lNextPanel.FG_FormSettings.UseGenericFormDefinitionsFlag = True
                lNextPanel.FG_FormSettings.EnableToolTipsFlag = True


                Dim lPanelType = myPanel.FG_Panel_ParentType ' save panel type in case the panel is destroyed before we create a new form


                If FG_Controller.FG_FormStore IsNot Nothing And lFGTarget IsNot Nothing Then
                    If lPanelType = FG_Panel.PanelType.Form Then
                        If Not lNextPanel.HandleRequest(FG_Panel.FG_PanelRepository, New EAFElement(lFGTarget), False) Then
                            MsgBox(
                            "Although a valid GUID for this model eaForms is unable to process this package/element - this may because there isn't a valid eaForm definition available",
                            MsgBoxStyle.SystemModal + MsgBoxStyle.YesNo)

                        End If
                    Else
                        If Not lNextPanel.HandleRequest(FG_Panel.FG_PanelRepository, New EAFElement(lFGTarget), True) Then
                            MsgBox(
                            "Although a valid GUID for this model eaForms is unable to process this package/element - this may because there isn't a valid eaForm definition available",
                            MsgBoxStyle.SystemModal + MsgBoxStyle.YesNo)

                        End If
                    End If


                End If

            Else

                MsgBox("The target package specified in the form is not valid", MsgBoxStyle.SystemModal)

            End If


        Catch ex2 As InvalidCastException
            VELVIVANLogForm.reportException(ex2.ToString)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Saves and closes the panel, then asks a new FG_Controller for the form named by myNextPlace,
    ''' for the same item still held in myPanel.EAItem. A failed request is reported to the user.
    ''' </summary>
    Private Sub NextFormEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try

            'Save the current form
            If Not myPanel.SavePanelAndClose(True, True) Then
                Exit Sub
            End If

            Dim lNextPanel As New FG_Controller(FG_Panel.FG_PanelRepository, True)

            If Not lNextPanel.NextFormGenerateRequest(myPanel.EAItem, myNextPlace) Then
                MsgBox(
                    "eaForms is unable to process this next form request -  the may be due to a mismatch of the element type and stereotype and the target form",
                    MsgBoxStyle.SystemModal, "Unable to process next form request")

            End If


        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs this button's own script before anything is saved, and only 'OK' continues. The panel
    ''' is then saved, marked CloseAndUpdate and closed, and the repository is told the element
    ''' changed when the close succeeds. Finally the form named by myNextPlace opens for the same
    ''' item.
    ''' </summary>
    Protected Sub ConditionalNextFormEvent(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim lResult As String

            Try
                lResult = runScript(myScript, False)
                If lResult = cOK Then
                    'Save the current form - OK to continue
                    If Not myPanel.SavePanelContents() Then

                        Exit Sub
                    End If
                    myPanel.MyDialogExitAction = FG_Panel.PanelExitAction.CloseAndUpdate
                    If myPanel.closePanelAndContainer() Then
                        FG_Panel.FG_PanelRepository.AdviseElementChange(myPanel.Element.ElementID)
                    End If


                    Dim lNextPanel As New FG_Controller(FG_Panel.FG_PanelRepository, True)
                    ' don't want to reset form titles -  come from button text really
                    If Not lNextPanel.NextFormGenerateRequest(myPanel.EAItem, myNextPlace) Then
                        MsgBox(
                            "eaForms is unable to process this next form request -  the may be due to a mismatch of the element type and stereotype and the target form",
                            MsgBoxStyle.SystemModal, "Unable to process next form request")

                    End If
                Else
                    VELVIVANLogForm.info("Script results false - form data not saved")
                End If

            Catch ex2 As InvalidCastException
                VELVIVANLogForm.reportException(ex2.ToString)
            Catch ex As Exception
                VELVIVANLogForm.reportException("Exception running my script " & ex.ToString)
            End Try

        Catch ex2 As InvalidCastException
            VELVIVANLogForm.reportException(ex2.ToString)
        Catch ex As Exception
            VELVIVANLogForm.reportException("Button handler exception", ex.ToString)
        End Try

    End Sub

#End Region

#Region "Add Actor Handler"
    Friend Event AddActorEvent(ByVal pTag As Integer, ByVal pName As String, ByVal pElement As Element)

    ''' <summary>
    ''' Opens the repository's element picker limited to Actor elements; an ID above 0 means one was
    ''' chosen. The actor is added only when the model confirms its type. The current diagram is
    ''' saved and reloaded for any chosen ID.
    ''' </summary>
    Private Sub btAddActors_Click()

        Try
            Dim lElementType As String = "IncludedTypes=Actor"
            Dim lIDSelected As Integer = FG_Panel.FG_PanelRepository.InvokeConstructPicker(lElementType)

            If lIDSelected > 0 Then
                Dim lElement As Element = FG_Panel.FG_PanelRepository.GetElementByID(lIDSelected)

                If VelriNex.ItemChecks.validElementAndTypeinModel(FG_Panel.FG_PanelRepository, lIDSelected, "Actor") Then

                    AddActorHandler(lIDSelected, lElement.Name, CType(myPanel.EAItem.EAFObject, Element))
                End If

                Dim lDiagram As EA.Diagram
                lDiagram = FG_Panel.FG_PanelRepository.GetCurrentDiagram
                If lDiagram IsNot Nothing Then
                    FG_Panel.FG_PanelRepository.SaveDiagram(lDiagram.DiagramID)
                    FG_Panel.FG_PanelRepository.ReloadDiagram(lDiagram.DiagramID)
                End If
            Else
                VELVIVANLogForm.info("No actor added")
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("Add Actor Button ", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' The panel's actor list is keyed by element ID, so picking an actor already listed does
    ''' nothing. A new entry is added and the actor list is reloaded when
    ''' checkLinkfromUseCaseToActor returns True. The panel is taken from Me.Parent, not from
    ''' myPanel.
    ''' </summary>
    Private Sub AddActorHandler(ByVal pTag As Integer, ByVal pName As String, ByVal pElement As Element)
        'Event Handler
        Try

            Dim lPanel As FG_Panel = CType(Me.Parent, FG_Panel)

            If Not lPanel.myListOfActors.ContainsKey(pTag) Then
                lPanel.myListOfActors.Add(pTag, New ActorItems(pName, pTag))
                'This might be stupid - but I think it's a good idea to add an association automatically 
                If checkLinkfromUseCaseToActor(pElement, pTag) Then
                    RaiseEvent RefreshForm("lvActors")
                End If
            Else
                ' already contained
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Looks through the actor's connectors for any connector with the element at either end,
    ''' whatever its type or direction. Example: for use case 12 and actor 40, an actor connector
    ''' with SupplierID 12 returns True and nothing is created. Otherwise an Association with the
    ''' element as client and the actor as supplier is added, saved, and the repository is told the
    ''' element changed. A new link also returns True; False means a missing element or an error.
    ''' </summary>
    Private Function checkLinkfromUseCaseToActor(ByVal pElement As Element, ByVal pActorID As Integer,
                                                 Optional ByVal pAddFlag As Boolean = True) As Boolean

        Try

            If pElement Is Nothing Then
                VELVIVANLogForm.reportAppError("Element null")
                Return False

            End If

            Dim lActorElement As Element = FG_Panel.FG_PanelRepository.GetElementByID(pActorID)

            If lActorElement Is Nothing Then
                VELVIVANLogForm.reportAppError("Actor Element null")
                Return False
            End If

            Dim pElementID As Integer = pElement.ElementID


            'Go through lists of connectors in the ELEMENT and if one of these connectors match to the ACTOR.. no need to create
            For Each lConnector As Connector In lActorElement.Connectors
                If lConnector.ClientID = pElementID Or lConnector.SupplierID = pElementID Then
                    Return True
                End If
            Next


            Dim lObjConnector As Connector = pElement.Connectors.AddNew("", "Association")
            lObjConnector.ClientID = pElementID
            lObjConnector.SupplierID = pActorID

            ' The connector's Update comes before the element's Update and the change notice.
            lObjConnector.Update()
            pElement.Update()

            FG_Panel.FG_PanelRepository.AdviseElementChange(pElement.ElementID)

            Return True

        Catch ex As Exception
            VELVIVANLogForm.reportException("Check link from Use Case to Actor error ", ex.ToString)
            Return False

        End Try


    End Function

#End Region

End Class
