' Builds and runs a form panel for one repository element or connector, hosted either in an
' FG_Form or in an FG_TabControl. The constructor stores the item, repository and form definition,
' sizes and colours the panel, and builds one child control per control definition through
' GenerateAllControlsInPanel. It then hooks the parent's Resize and registers the panel with
' FG_Controller under a new panel ID. Saving asks each child, through I_FG_Control.UpdateElement,
' to write its value, reports failures as mandatory fields, then re-fetches the item and advises
' the repository of the change. When the panel's handle is destroyed it saves unless read-only or
' already saved, then unregisters itself. FG_PanelRepository is Shared, so each new panel replaces
' the repository seen by every panel.
Imports eaFormsLibrary
Imports eaFormsLibrary.FormDefinition
Imports EA
Imports eaFormsLibrary.ControlDefinition

Imports PririLia.VELVIVANLogForm
Imports VelriNex.DebugSupport
Imports VelriNex
Imports System.ComponentModel


Public Class FG_Panel
    Inherits System.Windows.Forms.Panel

    ''' <summary>
    ''' Outcome codes kept in MyDialogExitAction; within this class SavePanelContents sets
    ''' CloseAndIgnore when mandatory inputs fail and CloseAndUpdate on success, and
    ''' SavePanelAndClose sets CloseAndUpdate before closing.
    ''' </summary>
    Public Enum PanelExitAction
        NotSet = 0
        CloseAndUpdate = 1
        CloseAndIgnore = 2
        CloseUpdateAndLaunchEA = 3
        RequiresMandatoryInputs = 4
        NoAction = 5
    End Enum

    ''' <summary>
    ''' Stays NotSet until a save or close path in this class assigns it.
    ''' </summary>
    Public Property MyDialogExitAction As PanelExitAction = PanelExitAction.NotSet

    ''' <summary>
    ''' EAFType picks the element or connector handling throughout, and EAFObject supplies the GUID
    ''' that GenerateAllControlsInPanel re-fetches from the repository.
    ''' </summary>
    Friend EAItem As I_EAFormItem = Nothing
    ''' <summary>
    ''' Set in the constructor before any control is built, so generation can already drop save
    ''' buttons on tab-hosted panels; when True, SavePanelContents returns True without saving and
    ''' handle destruction skips the save.
    ''' </summary>
    Friend FG_Panel_ReadOnly As Boolean = False
    ''' <summary>
    ''' Zero until the end of construction, when it takes the incremented
    ''' FG_Controller.GlobalPanelID; it is the key for registering, looking up and removing the
    ''' panel in FG_Controller.
    ''' </summary>
    Friend PID As UInt32 = 0
    ''' <summary>
    ''' Chosen in the constructor: an FG_Form parent gives Form, and any other parent is cast to
    ''' FG_TabControl and gives Tab.
    ''' </summary>
    Friend Enum PanelType
        Form = 1
        Tab
    End Enum
    Friend FG_Panel_ParentType As PanelType
    ''' <summary>
    ''' Only one of FG_Panel_ParentForm and FG_Panel_ParentTab is set, matching FG_Panel_ParentType.
    ''' </summary>
    Friend FG_Panel_ParentForm As System.Windows.Forms.Form = Nothing
    Friend FG_Panel_ParentTab As FG_TabControl = Nothing
    ''' <summary>
    ''' Bounds of the panel: the constructor sets highx and highy to the low value plus width and
    ''' height, so a 400 by 300 definition gives highx 400 and highy 300 while the low values stay 0
    ''' in this class.
    ''' </summary>
    Protected lowx As Integer = 0
    Protected highx As Integer = 0
    Protected lowy As Integer = 0
    Protected highy As Integer = 0
    ''' <summary>
    ''' Checked when the handle is destroyed to skip a second save, then reset to False there.
    ''' </summary>
    Friend SavedContentsOnButtonScript As Boolean = False

    Friend myListOfActors As Dictionary(Of Integer, ActorItems) = New Dictionary(Of Integer, ActorItems)

    Friend _FD As FormDefinition

    Private _TipsRequired As Boolean = True
    ''' <summary>
    ''' One ToolTip shared by the panel and passed to most child controls; SavePanelContents reads a
    ''' control's tip text from it to name that control in the mandatory fields message.
    ''' </summary>
    Private _Tooltip As ToolTip = New ToolTip()

    ''' <summary>
    ''' Shared by all panels and reassigned by every constructor call.
    ''' </summary>
    Friend Shared FG_PanelRepository As EA.Repository = Nothing
    ''' <summary>
    ''' Element and Connector are filled by GenerateAllControlsInPanel from the repository by GUID,
    ''' and replaced again after each successful save.
    ''' </summary>
    Friend Element As EA.Element = Nothing
    Friend Connector As EA.Connector = Nothing

    ''' <summary>
    ''' Reset for each list view definition, so it ends up holding the last list view that was
    ''' created.
    ''' </summary>
    Private _ListView As FG_ListView = Nothing

    ''' <summary>
    ''' Set True when generation finds the element locked; EnableSaveAndUpdateButtons clears it.
    ''' </summary>
    Friend LockedItem As Boolean = False
    ''' <summary>
    ''' When True on an element panel, handle destruction writes element.Locked = True back to the
    ''' repository after the save.
    ''' </summary>
    Friend LockOnSavePanel As Boolean = False

    ''' <summary>
    ''' Held True while GenerateAllControlsInPanel builds controls and during RefreshPanel, and
    ''' reset after each Try block, so it also returns to False after a caught exception.
    ''' </summary>
    Friend RefreshingPanelFlag As Boolean = False
    ''' <summary>
    ''' The fields are assigned before GenerateAllControlsInPanel because generation reads EAItem,
    ''' the repository, _FD, the parent type and the read-only flag. Any exception is reported,
    ''' which leaves the panel partly built and, if it occurs before AddPanel, unregistered with PID
    ''' 0.
    ''' </summary>
    Friend Sub New(ByVal pParent As Object, ByVal pRepository As EA.Repository, ByRef pEAItem As I_EAFormItem, ByVal pFormDefinition As FormDefinition, ByVal pToolTipsRequired As Boolean)
        MyBase.New()

        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            EAItem = pEAItem
            FG_PanelRepository = pRepository
            _FD = pFormDefinition
            _TipsRequired = pToolTipsRequired

            Me.Name = pEAItem.name

            If TypeOf pParent Is FG_Form Then
                Me.FG_Panel_ParentType = PanelType.Form
                FG_Panel_ParentForm = CType(pParent, FG_Form)
            Else
                Me.FG_Panel_ParentType = PanelType.Tab
                FG_Panel_ParentTab = CType(pParent, FG_TabControl)
            End If
            ' Double buffering cuts flicker while many child controls repaint.
            Me.DoubleBuffered = True

            Me.Width = pFormDefinition.Width
            Me.Height = pFormDefinition.Height
            highx = lowx + Me.Width
            highy = lowy + Me.Height


            Me.Size = New System.Drawing.Size(Me.Width, Me.Height)
            ' FromArgb with 255 forces a fully opaque alpha on the converted colour.
            Me.BackColor = Color.FromArgb(255, VelriNex.ColourConversions.setControlColor(pFormDefinition.BackColor))
            Me.ForeColor = Color.FromArgb(255, VelriNex.ColourConversions.setControlColor(pFormDefinition.ForeColor))
            Me.Font = pFormDefinition.Font
            ' A high TabIndex places the panel after its sibling controls in tab order.
            Me.TabIndex = 9999

            If pToolTipsRequired = True Then
                _Tooltip = New ToolTip
                Dim strTextTemp As String = My.Application.Info.Description

                strTextTemp = pFormDefinition.Tooltip
                ' The tooltip is attached only when the definition has text; Len of Nothing is 0
                ' in VB, so a missing tooltip is skipped too.
                If Len(strTextTemp) > 0 Then
                    _Tooltip.SetToolTip(Me, strTextTemp)
                    _Tooltip.ShowAlways = True
                End If
            End If

            FG_Panel_ReadOnly = FG_Controller.CheckIfInPanelDictionary(pEAItem.ID)
            GenerateAllControlsInPanel()

            Dim newContainerType As FG_PanelInfo.PanelContainer
            newContainerType = FG_PanelInfo.PanelContainer.NotSet

            ' The Resize handlers keep the panel the size of its container, and the container kind
            ' is passed to FG_Controller.AddPanel.
            If FG_Panel_ParentForm IsNot Nothing Then
                AddHandler FG_Panel_ParentForm.Resize, AddressOf MyResizeForm
                newContainerType = FG_PanelInfo.PanelContainer.Form
            End If

            If FG_Panel_ParentTab IsNot Nothing Then
                AddHandler FG_Panel_ParentTab.Resize, AddressOf MyResizeTab
                newContainerType = FG_PanelInfo.PanelContainer.Tab
            End If

            Windows.Forms.Cursor.Current = Cursors.Default
            ' If GlobalPanelID was 4, this panel gets PID 5, the key used later by getPanelInfo
            ' and RemovePanel.
            FG_Controller.GlobalPanelID += 1
            Me.PID = FG_Controller.GlobalPanelID
            FG_Controller.AddPanel(Me.PID, Me, pEAItem.ID, newContainerType)
        Catch ex As InvalidCastException
            reportException(ex.ToString)
        Catch ex As Exception
            reportException(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Matches the parent form's outer Size on every form resize.
    ''' </summary>
    Private Sub MyResizeForm(sender As Object, e As EventArgs)
        Me.Size = New System.Drawing.Size(FG_Panel_ParentForm.Size.Width, FG_Panel_ParentForm.Size.Height)
    End Sub

    Private Sub MyResizeTab(sender As Object, e As EventArgs)
        Me.Size = New System.Drawing.Size(FG_Panel_ParentTab.Size.Width, FG_Panel_ParentTab.Size.Height)
    End Sub

    ''' <summary>
    ''' Requires a tab-hosted panel, because it reads FG_Panel_ParentTab.
    ''' </summary>
    Friend Sub ReSizeMe()
        Me.Size = New System.Drawing.Size(FG_Panel_ParentTab.Size.Width, FG_Panel_ParentTab.Size.Height)
    End Sub

    ''' <summary>
    ''' Runs when the panel's window handle goes away as its form or tab closes. The order is: save
    ''' unless read-only or already saved by a button script, clear that flag, unregister by PID,
    ''' then apply the lock.
    ''' </summary>
    Private Sub ControlHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        If Me.FG_Panel_ReadOnly = False And SavedContentsOnButtonScript = False Then
            SavePanelContents()
        End If
        SavedContentsOnButtonScript = False

        Dim newPanelInfo As FG_PanelInfo = FG_Controller.getPanelInfo(PID)
        If newPanelInfo Is Nothing Then
            info("Failed to find panel info")
        Else
            FG_Controller.RemovePanel(PID)
        End If

        ' Locks the element only after its contents have been saved, so the save itself is not
        ' blocked by the lock.
        If EAItem.EAFType = EAFFormType.Element And LockOnSavePanel Then
            EAItemContent.SaveEAItem(FG_PanelRepository, EAItem, "element.Locked", CStr(True))
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds every child control from the definition, then advises the repository that the
    ''' element or connector changed; each generated button's RefreshForm event is wired here.
    ''' </summary>
    Public Sub RefreshPanel(Optional ByVal pOverride As Boolean = False)
        Try
            RefreshingPanelFlag = True
            GenerateAllControlsInPanel()
            Select Case EAItem.EAFType
                Case EAFFormType.Element
                    FG_PanelRepository.AdviseElementChange(Element.ElementID)
                Case EAFFormType.Connector
                    FG_PanelRepository.AdviseConnectorChange(Connector.ConnectorID)
            End Select

        Catch ex As Exception
            reportException(ex.ToString)
        End Try
        RefreshingPanelFlag = False
    End Sub

    ''' <summary>
    ''' Applies only to element panels. It enables direct child FG_Buttons named Save or Update,
    ''' then clears LockedItem and writes element.Locked = False to the repository.
    ''' </summary>
    Public Sub EnableSaveAndUpdateButtons()
        Try
            If EAItem.EAFType = EAFFormType.Element Then
                For Each MyControl As Windows.Forms.Control In Controls
                    If TypeOf MyControl Is FG_Button Then
                        If MyControl.Name = "Save" Or MyControl.Name = "Update" Then
                            MyControl.Enabled = True
                        End If
                    End If
                Next
                LockedItem = False
                EAItemContent.SaveEAItem(FG_PanelRepository, EAItem, "element.Locked", CStr(False))
            End If
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Disposes the current children, reloads the item from the repository, updates the LOCKED
    ''' title suffix, and then creates one control per definition in _FD.Controls order by matching
    ''' the ControlType string.
    ''' </summary>
    Private Sub GenerateAllControlsInPanel()
        Try
            ' The controls are copied to an array before Clear so they can be disposed without
            ' changing the collection being walked; with no children the array is empty and
            ' nothing is disposed.
            Dim oldControls(Me.Controls.Count - 1) As Windows.Forms.Control
            Me.Controls.CopyTo(oldControls, 0)
            Me.Controls.Clear()
            For Each oldControl As Windows.Forms.Control In oldControls
                oldControl.Dispose()
            Next
            ' Without an EAFObject the panel is left empty; this exit comes before the refresh
            ' flag is raised.
            If EAItem.EAFObject Is Nothing Then
                reportAppError("No EAFObject configured for Generate All controls" & vbCrLf &
                                "Unable to present contents")
                Exit Sub
            End If
            Select Case EAItem.EAFType
                Case EAFFormType.Connector
                    ' The item object is replaced by the object the repository returns for the
                    ' same GUID.
                    Connector = EAItem.EAFObject
                    Connector = FG_PanelRepository.GetConnectorByGuid(EAItem.EAFObject.ConnectorGUID)
                Case EAFFormType.Element
                    Element = EAItem.EAFObject
                    Element = FG_PanelRepository.GetElementByGuid(EAItem.EAFObject.ElementGUID)
                    ' A locked element marks the form title once with " - LOCKED", and an unlocked
                    ' one has the suffix removed; tab-hosted panels keep their title unchanged.
                    If Element.Locked Then
                        LockedItem = True

                        If FG_Panel_ParentType = PanelType.Tab Then

                        ElseIf FG_Panel_ParentType = PanelType.Form Then
                            ' The Contains test stops the suffix from repeating when the panel is
                            ' regenerated.
                            If Not FG_Panel_ParentForm.Text.Contains(" - LOCKED") Then
                                FG_Panel_ParentForm.Text = FG_Panel_ParentForm.Text & " - LOCKED"
                            End If
                        End If
                    Else
                        If FG_Panel_ParentType = PanelType.Form Then
                            FG_Panel_ParentForm.Text = FG_Panel_ParentForm.Text.Replace(" - LOCKED", "")
                        End If
                    End If
            End Select

            RefreshingPanelFlag = True
            For Each MyControlDef As ControlDefinition In _FD.Controls
                Dim strType As String = MyControlDef.ControlType
                If strType = "eaformslabel" Then
                    Dim myLabel1 As FG_Label
                    myLabel1 = New FG_Label(MyControlDef, _Tooltip)
                    If MyControlDef.BackImage IsNot Nothing Then
                        myLabel1.BackgroundImage = MyControlDef.BackImage
                        myLabel1.BackgroundImageLayout = ImageLayout.Stretch
                    End If

                    If myLabel1 IsNot Nothing Then
                        Me.Controls.Add(myLabel1)
                    End If

                ElseIf strType = "eaformslinklabel" Then

                    Dim myLinkLabel1 As FG_LinkLabel
                    myLinkLabel1 = New FG_LinkLabel(Me, MyControlDef, _Tooltip)
                    If MyControlDef.BackImage IsNot Nothing Then
                        myLinkLabel1.BackgroundImage = MyControlDef.BackImage
                        myLinkLabel1.BackgroundImageLayout = ImageLayout.Stretch
                    End If

                    If myLinkLabel1 IsNot Nothing Then
                        Me.Controls.Add(myLinkLabel1)
                    End If

                ElseIf strType = "eaformsbutton" Then
                    ' On tab-hosted panels, a read-only panel drops the four save buttons, and
                    ' every tab panel drops Detail; form-hosted panels get all buttons.
                    If Me.FG_Panel_ParentType = PanelType.Tab Then
                        If Me.FG_Panel_ReadOnly Then
                            If MyControlDef.Value = "Save" Then Continue For
                            If MyControlDef.Value = "Update" Then Continue For
                            If MyControlDef.Value = "Save and Next Package" Then Continue For
                            If MyControlDef.Value = "Save and run script" Then Continue For

                        End If
                        If MyControlDef.Value = "Detail" Then Continue For

                    End If
                    Dim myButton1 As FG_Button
                    myButton1 = New FG_Button(Me, MyControlDef, _Tooltip)
                    If myButton1 IsNot Nothing Then
                        If MyControlDef.BackImage IsNot Nothing Then
                            myButton1.BackgroundImage = MyControlDef.BackImage
                            myButton1.BackgroundImageLayout = ImageLayout.Stretch
                        End If

                        Me.Controls.Add(myButton1)
                        ' A button can raise RefreshForm to make the whole panel regenerate
                        ' through RefreshPanel.
                        AddHandler myButton1.RefreshForm, AddressOf RefreshPanel

                    End If

                ElseIf strType = "eaformstextbox" Then
                    Try
                        Dim MyTextBox1 As FG_TextBox
                        ' Text boxes also receive the controller's configured programs list.
                        MyTextBox1 = New FG_TextBox(Me, MyControlDef, _Tooltip, FG_Controller.FG_ConfiguredPrograms)
                        If MyTextBox1 IsNot Nothing Then
                            Me.Controls.Add(MyTextBox1)
                        End If
                    Catch ex As Exception
                        reportException("Creating Text Box control exception", ex.ToString)
                    End Try

                ElseIf strType = "eaformsdatagrid" Then
                    ' Data grids and related element controls are built only for element items and
                    ' are skipped on connector panels.
                    If EAItem.EAFType <> EAFFormType.Element Then Continue For
                    Dim myDG As FG_DataGridView
                    myDG = New FG_DataGridView(Me, MyControlDef, _Tooltip)
                    If myDG IsNot Nothing Then
                        Me.Controls.Add(myDG)
                    End If

                ElseIf strType = "eaformscombobox" Then
                    Try
                        Dim MyComboBox1 As FG_ComboBox
                        MyComboBox1 = New FG_ComboBox(Me, MyControlDef, _Tooltip)
                        If MyComboBox1 IsNot Nothing Then
                            Me.Controls.Add(MyComboBox1)
                        End If
                    Catch ex As Exception
                        reportException("Creating ComboBox control exception", ex.ToString)
                    End Try

                ElseIf strType = "eaformsrichtextbox" Then
                    Try
                        Dim MyRichTextBox1 As FG_RichTextBox
                        ' The rich text box receives the tips flag instead of the shared ToolTip.
                        MyRichTextBox1 = New FG_RichTextBox(Me, MyControlDef, _TipsRequired)
                        If MyRichTextBox1 IsNot Nothing Then
                            Me.Controls.Add(MyRichTextBox1)
                        End If
                    Catch ex As Exception
                        reportException("Creating Rich Text Box control exception", ex.ToString)
                    End Try

                ElseIf strType = "eaformscheckbox" Then
                    Try
                        Dim myCheckBox1 As FG_CheckBox
                        myCheckBox1 = New FG_CheckBox(Me, MyControlDef, _Tooltip)
                        If myCheckBox1 IsNot Nothing Then
                            If MyControlDef.BackImage IsNot Nothing Then
                                myCheckBox1.BackgroundImage = MyControlDef.BackImage
                                myCheckBox1.BackgroundImageLayout = ImageLayout.Stretch
                            End If

                            Me.Controls.Add(myCheckBox1)
                        End If
                    Catch ex As Exception
                        reportException("Creating Check Box control exception", ex.ToString)
                    End Try

                ElseIf strType = "eaformsrelatedelement" Then
                    If EAItem.EAFType <> EAFFormType.Element Then Continue For
                    Try
                        Dim myRE As FG_RelatedElementControl
                        myRE = New FG_RelatedElementControl(Me, MyControlDef, _Tooltip)
                        If myRE IsNot Nothing Then
                            Me.Controls.Add(myRE)
                        End If
                    Catch ex As Exception
                        reportException("Creating a related element control exception", ex.ToString)
                    End Try

                ElseIf strType = "eaformslistview" Then
                    Try
                        ' A name that Ref_Collections recognises as a collection takes precedence
                        ' over the fixed names, and "element.Methods" is handled like
                        ' "lvOperations"; a name that matches nothing adds no control.
                        _ListView = Nothing
                        Dim listName As String = MyControlDef.Value
                        If Ref_Collections.isCollection(listName) Then
                            _ListView = New FG_lvCollections(Me, MyControlDef, _Tooltip)
                        Else
                            Select Case listName
                                Case "lvActors"
                                    _ListView = New FG_lvActors(Me, MyControlDef, _Tooltip)
                                Case "lvAttributes"
                                    _ListView = New FG_lvAttributes(Me, MyControlDef, _Tooltip)
                                Case "lvElements"
                                    _ListView = New FG_lvElements(Me, MyControlDef, _Tooltip)
                                Case "lvLinks"
                                    _ListView = New FG_lvLinks(Me, MyControlDef, _Tooltip)
                                Case "lvOperations", "element.Methods"
                                    _ListView = New FG_lvOperations(Me, MyControlDef, _Tooltip)
                                Case "lvPackages"
                                    _ListView = New FG_lvPackage(Me, MyControlDef, _Tooltip)
                                Case "lvPostConditions"
                                    _ListView = New FG_lvPostConditions(Me, MyControlDef, _Tooltip)
                                Case "lvPreConditions"
                                    _ListView = New FG_lvPreConditions(Me, MyControlDef, _Tooltip)
                                Case "lvTaggedValues"
                                    _ListView = New FG_lvTaggedValues(Me, MyControlDef, _Tooltip)

                                Case "lvConnTags"
                                    _ListView = New FG_lvConnTags(Me, MyControlDef, _Tooltip)

                                Case "lvSQL"
                                    _ListView = New FG_lvSQL(Me, MyControlDef, _Tooltip)
                            End Select
                        End If
                        If _ListView IsNot Nothing Then
                            Me.Controls.Add(_ListView)
                        End If
                    Catch ex As Exception
                        reportException("Creating Listview control exception", ex.ToString)
                    End Try

                Else
                    ' Unknown control types are logged and skipped, so the rest of the definition
                    ' is still built.
                    If strType = "NotSet" Then
                        info("Form generator - unknown control = " & MyControlDef.ControlType)
                    Else
                        info("Form generator - unknown control = " & MyControlDef.ControlType)
                    End If
                End If

            Next
            If _FD.BackImage IsNot Nothing Then
                Me.BackgroundImage = _FD.BackImage
                Me.BackgroundImageLayout = ImageLayout.Stretch
            End If
            ' Sends the panel behind its siblings in the parent's z-order.
            Me.SendToBack()

        Catch ex As Exception
            reportException(ex.ToString)
        End Try
        RefreshingPanelFlag = False
    End Sub

    ''' <summary>
    ''' Every child that implements I_FG_Control writes its value through UpdateElement. A False
    ''' result marks it as a mandatory field and names it by its tooltip, or by its Name if there is
    ''' none. Other children fail the interface cast and are logged and skipped, and an error on one
    ''' child does not stop the others.
    ''' </summary>
    Friend Function SavePanelContents() As Boolean
        Try

            If FG_Panel_ReadOnly Then
                info("SavePanel - readonly??")
                Return True
            End If
            Dim alControlsNotUpdatedInElement As ArrayList = New ArrayList

            For Each mycontrol1 As Windows.Forms.Control In Me.Controls
                Try

                    Dim controlImp As I_FG_Control = CType(mycontrol1, I_FG_Control)
                    If controlImp.UpdateElement() = False Then
                        Dim strToolTip As String = _Tooltip.GetToolTip(mycontrol1)
                        If strToolTip = "" Then strToolTip = controlImp.Name
                        alControlsNotUpdatedInElement.Add(strToolTip)
                    End If
                Catch ex As InvalidCastException
                    info("Not saved  = " & mycontrol1.GetType.ToString)
                Catch ex As Exception
                    reportException(ex.ToString)
                End Try
            Next
            ' For example, failing controls with tips "Author" and "" plus Name "txtStatus" give
            ' the lines "-Author" and "-txtStatus", set CloseAndIgnore and return False.
            If Not alControlsNotUpdatedInElement.Count = 0 Then
                Dim myMessage As String = "The following fields need completing before the form can be saved " & vbCrLf
                For Each str As String In alControlsNotUpdatedInElement
                    myMessage = myMessage & "-" & str & vbCrLf
                Next
                MsgBox(myMessage, MsgBoxStyle.OkOnly, "eaForms - Mandatory fields require inputs")
                MyDialogExitAction = PanelExitAction.CloseAndIgnore
                Return False
            End If

            MyDialogExitAction = PanelExitAction.CloseAndUpdate

            ' Connector panels follow the same re-fetch and advise steps by connector GUID.
            If EAItem.EAFType = EAFFormType.Element Then
                'When saving, the element is saved and modified within EA,
                'so the element is fetched again and the change is notified
                Element = FG_PanelRepository.GetElementByGuid(Element.ElementGUID)
                FG_PanelRepository.AdviseElementChange(Element.ElementID)
            End If

            If EAItem.EAFType = EAFFormType.Connector Then
                Connector = FG_PanelRepository.GetConnectorByGuid(Connector.ConnectorGUID)
                FG_PanelRepository.AdviseConnectorChange(Connector.ConnectorID)
            End If
            Return True
        Catch ex As InvalidCastException
            reportException(ex.ToString)
        Catch ex As Exception
            reportException("Update save exception = " & ex.ToString)
        End Try
        ' Reached only after a caught exception; by then MyDialogExitAction may already have been
        ' set to CloseAndUpdate.
        Return False
    End Function

    ''' <summary>
    ''' A form parent is hidden and closed through CloseFormOK, and a tab parent goes through
    ''' CloseTab; both return True, while any other parent type or an exception returns False.
    ''' </summary>
    Friend Function closePanelAndContainer() As Boolean
        Try
            If FG_Panel_ParentType = PanelType.Form Then
                Dim ParentForm As FG_Form = CType(FG_Panel_ParentForm, FG_Form)

                ParentForm.Visible = False
                ParentForm.CloseFormOK()
                Return True
            End If

            If FG_Panel_ParentType = PanelType.Tab Then
                Dim parentTab As FG_TabControl = FG_Panel_ParentTab
                CloseTab(FG_PanelRepository, parentTab)
                Return True
            End If

            info("Save for non valid container")

            Return False
        Catch ex As InvalidCastException
            reportException(ex.ToString)
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
        Return False
    End Function


    ''' <summary>
    ''' The tab name is read before closeTab and Dispose, and RemoveTab is called only when that
    ''' name is non-empty.
    ''' </summary>
    Friend Sub CloseTab(ByVal pRepository As EA.Repository, ByVal pTabControl As FG_TabControl)
        Try
            Dim mytabName As String = pTabControl.FGTC_TabName
            pTabControl.closeTab(True)
            pTabControl.Dispose()


            If Not mytabName = "" Then
                pRepository.RemoveTab(mytabName)
            End If


        Catch ex As Exception
            reportException(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' A failed save returns False without closing, so the user can complete the listed fields.
    ''' Closing with pClose and no pSave skips the explicit save, but destroying the handle then
    ''' runs ControlHandleDestroyed, which saves unless SavedContentsOnButtonScript is set. The
    ''' result of closePanelAndContainer is not checked.
    ''' </summary>
    Friend Function SavePanelAndClose(ByVal pSave As Boolean, ByVal pClose As Boolean) As Boolean

        Try
            If pSave = True And Not Me.FG_Panel_ReadOnly Then
                If Not SavePanelContents() Then Return False
            End If
            If pClose Then
                MyDialogExitAction = PanelExitAction.CloseAndUpdate
                closePanelAndContainer()
            End If
            Return True

        Catch ex As Exception
            reportException("Exception running my script " & ex.ToString)
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Saves without closing; the result is discarded because failures are already shown in the
    ''' message box.
    ''' </summary>
    Friend Sub SaveOnlyPanelButton()
        Try
            SavePanelContents()
        Catch ex As Exception
            reportException("Update save exception = " & ex.ToString)
        End Try
    End Sub

#Region "Refresh Panel"

    ''' <summary>
    ''' Refreshes the existing child controls in place rather than rebuilding them, reloading the
    ''' element by ID first. A child that does not implement I_FG_Control ends the loop in the Catch
    ''' and returns False. When Element is Nothing, as on connector panels, only the controls are
    ''' refreshed.
    ''' </summary>
    Public Function RefreshPanel(ByVal pType As String) As Boolean
        Try
            If Element IsNot Nothing Then

                Element = FG_PanelRepository.GetElementByID(Element.ElementID)
                Element.Refresh()
            End If
            For Each mycontrol1 As I_FG_Control In Me.Controls

                mycontrol1.RefreshControl()
            Next

            If Element IsNot Nothing Then
                FG_PanelRepository.AdviseElementChange(Element.ElementID)
            End If
            Return True
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
        Return False
    End Function

#End Region

End Class
