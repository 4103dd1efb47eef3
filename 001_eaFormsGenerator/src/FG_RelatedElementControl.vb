' Shows, in a checked list, the elements of a configured type and stereotype found anywhere under
' a target package. Elements already joined to the panel's element by a connector of the
' configured type and stereotype start checked, and UpdateElement adds or deletes connectors to
' match the check boxes. The target package is stored per ControlGUID in a shared settings
' dictionary: refreshControl reads it, falling back to the package selected in the project tree,
' and btLocation_Click replaces it through a picker. refreshclb records which listed elements were
' connected when the list was filled, and UpdateElement compares the current checks against that
' record, so only items the user changed cause connector edits.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports VelriNex.YesNo
Imports eaFormsLibrary
Imports VelriNex
Imports VELVIVANSupportFunctions = VelriNex.supportFunctions
Imports EA

''' <summary>
''' Form control built from a ControlDefinition; it takes part in the panel's I_FG_Control refresh,
''' update and dispose cycle.
''' </summary>
Friend Class FG_RelatedElementControl
    Implements I_FG_Control


    ''' <summary>
    ''' Hosting panel; supplies EAItem.EAFObject for the connection test, Element for connector
    ''' edits, and LockedItem to block updates.
    ''' </summary>
    Private myPanel As FG_Panel = Nothing

    ''' <summary>
    ''' Key into RelatedElement_GUIDElementIDHelper.GUIDElementDictionary under which this control's
    ''' chosen target package is remembered.
    ''' </summary>
    Public Property ControlGUID As String = ""
    ''' <summary>
    ''' Copied from the definition's Mandatory setting in the constructor.
    ''' </summary>
    Public Property manFlag As Boolean = False
    Public Property myCD As ControlDefinition = Nothing
    Public Property Name() As String Implements I_FG_Control.Name

    Friend Overloads Sub Dispose() Implements I_FG_Control.dispose
        MyBase.Dispose()

    End Sub


#Region "Control Specific Code"
#Region "Private _Variables"
    ''' <summary>
    ''' Tooltip text from the definition; when not empty it also replaces the label text on load and
    ''' after each list fill.
    ''' </summary>
    Private myToolTip As String = ""

    ''' <summary>
    ''' Filter strings copied from the definition: RET and REST select list elements by type and
    ''' stereotype, RCT and RCST select connectors by type and stereotype.
    ''' </summary>
    Private RET As String = ""
    Private REST As String = ""
    Private RCT As String = ""
    Private RCST As String = ""
#End Region

    ''' <summary>
    ''' With IntegralHeight off, the list fills the control's height exactly instead of shrinking to
    ''' a whole number of rows.
    ''' </summary>
    Public Sub SetclbRelatedElementsIntegralHeight(ByVal pSet As Boolean)

        Me.clbRelatedElements.IntegralHeight = pSet
    End Sub

    ''' <summary>
    ''' The work is split into two Try blocks so that sizing and the tooltip are still applied when
    ''' reading the definition fails part way through.
    ''' </summary>
    Public Sub New(ByRef pPanel As FG_Panel, ByRef pCP As ControlDefinition, ByRef pToolTip As ToolTip)

        Dim myWidth As Integer
        Const MY_DEFAULT_HEIGHT = 60
        Const MY_DEFAULT_WIDTH = 100


        Dim myHeight As Integer
        Try
            InitializeComponent()
            Me.Name = pCP.Name             'name of the control that has been defined by the user through the XML doc
            MyBase.Name = pCP.Name

            myPanel = pPanel
            InitCLBChecks()
            RET = pCP.RelatedElementType
            REST = pCP.RelatedElementStereotype
            RCT = pCP.RelatedConnectorType
            RCST = pCP.RelatedConnectorStereotype
            ' An invalid GUID is replaced by a session GUID and written back into the definition,
            ' so the definition and the control share the same key.
            If VelriNex.ItemChecks.isValidGUID(pCP.GUID) = False Then
                pCP.GUID = Control_support_functions.getMeASessionGUID
            End If
            Me.ControlGUID = pCP.GUID
            Me.manFlag = pCP.Mandatory           'make mandatory
            myToolTip = pCP.ToolTip
            myCD = pCP
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("REC New Exception", ex.ToString)

        End Try
        Try
            Dim myControl As Control = Me
            ControlSupportFunctions.setStandard(myControl, pCP)

            ' Size is clamped to at least 100 wide by 60 high; for example, a definition of 250 by
            ' 40 gives 250 by 60.
            myHeight = pCP.height
            If myHeight < MY_DEFAULT_HEIGHT Then myHeight = MY_DEFAULT_HEIGHT
            myWidth = pCP.width
            If myWidth < MY_DEFAULT_WIDTH Then myWidth = MY_DEFAULT_WIDTH
            Me.Size = New Drawing.Size(myWidth, myHeight)

            SetclbRelatedElementsIntegralHeight(False)

            If Not pToolTip Is Nothing Then
                pToolTip.SetToolTip(Me, pCP.ToolTip)
            End If

        Catch ex As Exception

            PririLia.VELVIVANLogForm.reportException("New related elemented Control exception", ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Empties both baseline lists and sets initialFlag, so the next refreshclb records fresh
    ''' initial connection states.
    ''' </summary>
    Private Sub InitCLBChecks()
        Try
            InitiallyConnectedElements = New ArrayList
            InitiallyNOTConnectedElements = New ArrayList
            initialFlag = True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub
#End Region
#Region "private Variables"
    ''' <summary>
    ''' While True, refreshclb records each listed element in one of the two baseline lists;
    ''' refreshclb sets it back to False when it finishes.
    ''' </summary>
    Private initialFlag As Boolean = True
    ''' <summary>
    ''' IDs of listed elements that were connected, or not connected, when the list was last filled;
    ''' UpdateElement uses them to decide which connectors to add or delete.
    ''' </summary>
    Private InitiallyConnectedElements As ArrayList
    Private InitiallyNOTConnectedElements As ArrayList
    ''' <summary>
    ''' Package whose contents are listed; it stays Nothing until a valid location is found, and
    ''' otherwise keeps its last value.
    ''' </summary>
    Private CurrentTargetRERootPackageElement As EA.Package = Nothing
    ''' <summary>
    ''' Maps each displayed name to its element ID; names are made unique before they are added.
    ''' </summary>
    Friend TargetElementsDictionary As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Accumulator shared by the recursive name-gathering functions, which return this same list
    ''' instance.
    ''' </summary>
    Private myeNameIDList As New ArrayList
    Private myPEID As Integer = 0

#End Region

#Region "Related Element Features"


    ''' <summary>
    ''' Sets tooltips on the label and the list, puts non-empty tooltip text into the label, then
    ''' fills the list.
    ''' </summary>
    Private Sub REC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ToolTip1.SetToolTip(Me.lbREC, myToolTip)
            ToolTip1.SetToolTip(Me.clbRelatedElements, myToolTip)
            If Len(myToolTip) > 0 Then
                Me.lbREC.Text = myToolTip
            End If

            refreshControl()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("REC Load Exception", ex.ToString)

        End Try


    End Sub

    ''' <summary>
    ''' Resolves the target package, then refills the list; initialFlag is set so the fill records a
    ''' new connection baseline.
    ''' </summary>
    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl
        Dim myPackageElement As EA.Element
        Try

            myPackageElement = Nothing
            initialFlag = True

            Me.lbREC.Text = "select target elements from list"
            If eaFormsPanel.RelatedElement_GUIDElementIDHelper.GUIDElementDictionary.ContainsKey(ControlGUID) Then
                myPEID = eaFormsPanel.RelatedElement_GUIDElementIDHelper.GUIDElementDictionary(ControlGUID)
                ' A stored ID of 1 or less is not used, and the tree-selected package is used
                ' instead.
                If myPEID > 1 Then

                    myPackageElement = FG_Panel.FG_PanelRepository.GetElementByID(myPEID)
                    If myPackageElement.ObjectType = EA.ObjectType.otPackage Then
                        myPackageElement = FG_Panel.FG_PanelRepository.GetPackageByID(myPackageElement.PackageID)
                    End If
                Else
                    myPackageElement = FG_Panel.FG_PanelRepository.GetTreeSelectedPackage.Element
                End If
            Else
                myPackageElement = FG_Panel.FG_PanelRepository.GetTreeSelectedPackage.Element
            End If

            Me.btLocation.BringToFront()
            If Not myPackageElement Is Nothing Then
                ' The root is set only when the element's GUID belongs to this model and the
                ' object is an element; the package is then found by that GUID. Otherwise the
                ' previous root is kept and an error is logged.
                If VelriNex.ItemChecks.isValidObjectGUIDForThisModel(FG_Panel.FG_PanelRepository, myPackageElement.ElementGUID) And
                    myPackageElement.ObjectType = EA.ObjectType.otElement Then
                    CurrentTargetRERootPackageElement = FG_Panel.FG_PanelRepository.GetPackageByGuid(myPackageElement.ElementGUID)
                Else
                    PririLia.VELVIVANLogForm.reportAppError("Related element - does not have a valid package location on load", "")

                End If
            End If

            refreshclb(Me.clbRelatedElements, CurrentTargetRERootPackageElement, Me.RET, Me.REST)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")

        End Try

    End Sub

    ''' <summary>
    ''' pTargetPackage is used only when CurrentTargetRERootPackageElement is Nothing.
    ''' </summary>
    Private Sub refreshclb(ByVal clb As System.Windows.Forms.CheckedListBox, ByVal pTargetPackage As EA.Package, ByVal pRET As String, ByVal PREST As String)
        Try
            Dim myeNameIDList As ArrayList
            If Not CurrentTargetRERootPackageElement Is Nothing Then
                myeNameIDList = getelementNameIDs(CurrentTargetRERootPackageElement, pRET, PREST, True)
            Else
                myeNameIDList = getelementNameIDs(pTargetPackage, pRET, PREST, True)
            End If


            Dim myeIDList As New ArrayList
            For Each myeNameID As eNameID In myeNameIDList
                myeIDList.Add(myeNameID.eID)
            Next
            TargetElementsDictionary.Clear()
            clb.Items.Clear()
            ' This label text is shown only when there is no tooltip and the list comes out empty;
            ' otherwise it is overwritten below.
            Me.lbREC.Text = "select " & pRET & " target element(s) from " & CStr(myeNameIDList.Count) & " element(s) below"

            If Len(myToolTip) > 0 Then
                Me.lbREC.Text = myToolTip
            End If

            ' The baseline lists are always emptied here, but they are refilled only while
            ' initialFlag is True.
            InitiallyConnectedElements.Clear()
            InitiallyNOTConnectedElements.Clear()

            If myeNameIDList.Count > 0 Then

                Dim myIndex As Integer
                For Each eNameID As eNameID In myeNameIDList
                    myIndex = 0
                    ' Duplicate names get "*" prefixes until unique, so three elements named Pump
                    ' show as Pump, *Pump and **Pump. After 101 prefixes a fixed fallback text is
                    ' used instead.
                    If TargetElementsDictionary.ContainsKey(eNameID.eName) Then
                        Dim tryname = eNameID.eName
                        Dim countOut = 100
                        While TargetElementsDictionary.ContainsKey(tryname)
                            tryname = "*" & tryname
                            countOut -= 1
                            If countOut < 0 Then
                                tryname = "CANNOT SORT OUT NAME DUE TO DUPLICATE"
                                Exit While
                            End If
                        End While
                        TargetElementsDictionary.Add(tryname, eNameID.eID)
                        Dim myci As New NewCheckboxListItem
                        myci.text = tryname
                        myci.tag = eNameID.eID
                        ' The item's index is kept so the item can be checked below if it is
                        ' connected.
                        myIndex = clb.Items.Add(myci)
                    Else
                        TargetElementsDictionary.Add(eNameID.eName, eNameID.eID)
                        Dim myci As New NewCheckboxListItem
                        myci.text = eNameID.eName
                        myci.tag = eNameID.eID
                        myIndex = clb.Items.Add(myci)
                    End If
                    ' Connection is tested between the panel's object and each listed target,
                    ' using the connector type and stereotype filters.
                    Dim myTElement As Element = FG_Panel.FG_PanelRepository.GetElementByID(eNameID.eID)
                    If isConnectedToRelateElement(myPanel.EAItem.EAFObject, _
                        myTElement, RCT, RCST) Then
                        If initialFlag Then InitiallyConnectedElements.Add(eNameID.eID)
                        clb.SetItemChecked(myIndex, True)
                    Else
                        If initialFlag Then InitiallyNOTConnectedElements.Add(eNameID.eID)
                    End If

                Next
                ' When any elements are listed, the label ends up showing the target package name,
                ' overriding both the count text and the tooltip text.
                Me.lbREC.Text = "Target package: " & CurrentTargetRERootPackageElement.Name
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("REC Refresh clb Exception", ex.ToString)

        End Try
        ' This runs even after an exception, so no later fill records a baseline unless
        ' initialFlag is set again first.
        initialFlag = False
    End Sub


    ''' <summary>
    ''' Applies the check boxes to the model. A locked panel returns True with no changes, and the
    ''' function returns True in every other case as well, with errors only logged.
    ''' </summary>
    Public Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement

        'this should not be used as the control is instantaneous
        Try
            If myPanel.LockedItem Then
                Return True
            End If
            Dim myDiagram As Diagram
            Dim myFlag As Boolean = False
            myDiagram = FG_Panel.FG_PanelRepository.GetCurrentDiagram()
            If Not myDiagram Is Nothing Then
                ' If the panel's element is on the current diagram, the diagram is saved before
                ' connectors change and reloaded afterwards, so the diagram shows the new
                ' connectors.
                If VelriNex.ElementFunctions.elementInDiagram(myDiagram, myPanel.Element) Then
                    FG_Panel.FG_PanelRepository.SaveDiagram(myDiagram.DiagramID)
                    myFlag = True
                End If
            End If
            ' Only changes from the baseline cause edits: a checked item that was not connected
            ' gets a connector, and an unchecked item that was connected loses its connector. For
            ' example, unchecking an item whose element was connected when the list was filled
            ' deletes that connector, while items left as they were cause no edits.
            For Each b In Me.clbRelatedElements.Items
                If Me.clbRelatedElements.CheckedItems.Contains(b) Then
                    ' This connection should be kept
                    If InitiallyNOTConnectedElements.Contains(b.tag) Then
                        VelriNex.ConnectorFunctions.AddConnectionBetweenElements(FG_Panel.FG_PanelRepository, myPanel.Element, b.tag, RCT, RCST)
                    End If
                Else
                    ' This connection should be deleted
                    If InitiallyConnectedElements.Contains(b.tag) Then
                        VelriNex.ConnectorFunctions.DeleteConnectionBetweenElements(FG_Panel.FG_PanelRepository, myPanel.Element, b.tag, RCT, RCST)
                    End If
                End If
            Next
            If myFlag Then
                FG_Panel.FG_PanelRepository.ReloadDiagram(myDiagram.DiagramID)
            End If
            ' Open diagrams are refreshed whether or not the current diagram held the element.
            FG_Panel.FG_PanelRepository.RefreshOpenDiagrams(True)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Returns True if pCurrentElement has a connector of type pRCT and stereotype pRCST leading to
    ''' pTElement; it returns False when none is found or an exception is logged.
    ''' </summary>
    Private Function isConnectedToRelateElement(ByVal pCurrentElement As Element, _
        ByVal pTElement As Element, ByVal pRCT As String, ByVal pRCST As String) As Boolean
        Try
            Dim myCurrentElementID = pTElement.ElementID
            ' When both arguments are the same element, only self-loop connectors count, meaning
            ' those whose supplier and client are both this element.
            If pCurrentElement.ElementID = pTElement.ElementID Then
                ' Need to check special case where connected to themselves
                Dim mySelfConnector As Connector
                Dim mySelfCount As Integer
                mySelfCount = pCurrentElement.Connectors.Count
                For i As Integer = 0 To mySelfCount - 1
                    mySelfConnector = pCurrentElement.Connectors.GetAt(CShort(i))
                    If mySelfConnector.SupplierID = pCurrentElement.ElementID And _
                        mySelfConnector.ClientID = pCurrentElement.ElementID Then
                        If mySelfConnector.Type = pRCT Then
                            If mySelfConnector.Stereotype = pRCST Then
                                Return True
                            End If
                        End If
                    End If
                Next
                'No connection between element and TElement (which are the same)
                Return False
            End If

            ' Here when this is not a connection to itself special case 
            Dim myConnector As Connector
            Dim myCount As Integer
            Dim myOtherEndID As Integer
            myCount = pCurrentElement.Connectors.Count
            For i As Integer = 0 To myCount - 1
                myConnector = pCurrentElement.Connectors.GetAt(CShort(i))
                ' Self-loop connectors are skipped here because the target is a different element.
                If myConnector.SupplierID = myConnector.ClientID Then
                    ' This is a special case this connector connected to a supplier it is connected to self
                Else
                    ' The other end is the supplier, unless the supplier is the current element,
                    ' in which case it is the client.
                    myOtherEndID = myConnector.SupplierID
                    If myOtherEndID = pCurrentElement.ElementID Then myOtherEndID = myConnector.ClientID
                    If myOtherEndID = myCurrentElementID Then
                        If myConnector.Type = pRCT And _
                            myConnector.Stereotype = pRCST Then

                            Return True

                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("REC Connected to Relate Element Exception", ex.ToString)

        End Try
        ' No connection found
        Return False
    End Function

    ''' <summary>
    ''' Collects name and ID pairs for matching elements in pPackage, their nested child elements,
    ''' and all sub-packages into myeNameIDList. pTop True empties the list first, and recursive
    ''' calls pass False so results keep accumulating.
    ''' </summary>
    Private Function getelementNameIDs(ByVal pPackage As EA.Package, ByVal pRET As String, ByVal pREST As String, _
        ByVal pTop As Boolean) As ArrayList

        Try

            If pTop Then myeNameIDList.Clear()

            ' The type placeholder text is treated as an empty type, and a stereotype of "<All>"
            ' or an empty stereotype matches any stereotype.
            If pRET = "Select from list or type element type" Then pRET = ""

            If Not pPackage Is Nothing Then
                If pREST = "<All>" Then pREST = ""
                For i As Integer = 0 To pPackage.Elements.Count - 1
                    Dim myElement As EA.Element
                    myElement = pPackage.Elements.GetAt(CShort(i))

                    If myElement.Type = pRET Then
                        If myElement.Stereotype = pREST Or pREST = "" Then
                            ' Elements with an ElementID of 0 or less are never listed.
                            If myElement.ElementID > 0 Then
                                myeNameIDList.Add(New eNameID(myElement.Name, myElement.ElementID))
                            End If
                        End If
                    End If
                    ' Every element's children are searched, whether or not the element itself
                    ' matched.
                    getsubelementNameIDs(myElement, pRET, pREST)
                Next
                For i As Integer = 0 To pPackage.Packages.Count - 1
                    getelementNameIDs(pPackage.Packages.GetAt(CShort(i)), pRET, pREST, False)
                Next
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("REC getElement Exception", ex.ToString)
        End Try

        Return myeNameIDList
    End Function

    ''' <summary>
    ''' Depth-first walk of an element's child elements, adding matches to the shared myeNameIDList
    ''' with the same type, stereotype and ID rules as getelementNameIDs.
    ''' </summary>
    Private Function getsubelementNameIDs(ByVal pElement As EA.Element, ByVal pRET As String, ByVal pREST As String) As ArrayList
        Try

            If Not pElement Is Nothing Then
                If pREST = "<All>" Then pREST = ""
                For i As Integer = 0 To pElement.Elements.Count - 1
                    Dim myElement As EA.Element
                    myElement = pElement.Elements.GetAt(CShort(i))

                    If myElement.Type = pRET Then
                        If myElement.Stereotype = pREST Or pREST = "" Then
                            ' this element is the same type and if specified same stereotype
                            If myElement.ElementID > 0 Then
                                myeNameIDList.Add(New eNameID(myElement.Name, myElement.ElementID))
                            End If
                        End If

                    End If
                    getsubelementNameIDs(myElement, pRET, pREST)
                Next
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("REC getsubElement Exception", ex.ToString)

        End Try
        Return myeNameIDList
    End Function

    ''' <summary>
    ''' Lets the user pick a new target package. It stores the choice under ControlGUID, saves the
    ''' settings, resets the baseline and refills the list.
    ''' </summary>
    Private Sub btLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLocation.Click
        Try
            Dim myFilter As String = "IncludedTypes=Package"
            Dim PEID As Integer
            Me.BringToFront()
            ' The picker filter limits the choice to packages; a result of 0 or less means nothing
            ' usable was picked.
            PEID = FG_Panel.FG_PanelRepository.InvokeConstructPicker(myFilter)
            If PEID > 0 Then
                Dim myPackageElement As EA.Element
                myPackageElement = FG_Panel.FG_PanelRepository.GetElementByID(PEID)
                CurrentTargetRERootPackageElement = FG_Panel.FG_PanelRepository.GetPackageByGuid(myPackageElement.ElementGUID)


                ' Any stored value is removed before the new one is added, because Add on an
                ' existing key would throw.
                If eaFormsPanel.RelatedElement_GUIDElementIDHelper.GUIDElementDictionary.ContainsKey(ControlGUID) Then
                    eaFormsPanel.RelatedElement_GUIDElementIDHelper.GUIDElementDictionary.Remove(ControlGUID)
                End If
                eaFormsPanel.RelatedElement_GUIDElementIDHelper.GUIDElementDictionary.Add(ControlGUID, myPackageElement.ElementID)
                eaFormsPanel.My.Settings.Save()

                ' The baseline is reset so that the refill records connection states for the
                ' elements under the new package.
                InitCLBChecks()

                refreshclb(clbRelatedElements, CurrentTargetRERootPackageElement, RET, REST)
            Else
                ' When nothing was picked, a message is shown only if ControlGUID is empty;
                ' otherwise the click does nothing.
                If ControlGUID = "" Then
                    MsgBox("Cannot select a model - select a view or package", , "Invalid related element package selection")
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("REC New Exception", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' A right-click shows the name and element ID of the list's currently selected item; sender is
    ''' read late-bound as the checked list.
    ''' </summary>
    Private Sub clbRelatedElements_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles clbRelatedElements.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim mySel As NewCheckboxListItem
                mySel = sender.selectedItem
                If Not mySel Is Nothing Then
                    Dim myMess = "Information for selected item : " & vbCrLf
                    myMess += "Name = " & mySel.text & " : ElementID = " & mySel.tag.ToString & vbCrLf
                    MsgBox(myMess, , "eaForms Related Element properties")

                End If

            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("REC clbRelatedElements_MouseDown Exception", ex.ToString)
        End Try
    End Sub




#End Region
End Class
