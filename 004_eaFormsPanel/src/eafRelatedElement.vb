' Shows a checked list of candidate target elements for one form control and marks those the
' current element already links to. The constructor stores the repository, the current element,
' the element type and stereotype filter (RET, REST) and the connector type and stereotype (RCT,
' RCST). On Load the root package is resolved and its element ID is remembered per ControlGUID in
' RelatedElement_GUIDElementIDHelper.GUIDElementDictionary. refreshclb then walks that package
' tree through getelements and fills the list, using RelatedElementclbDictionary to map each shown
' name to its element ID. The location button swaps the root package and refreshes the list the
' same way.
Imports System.Windows.Forms

Friend Class eafRelatedElement

  Public Property mylocation As String

  Dim myTargetList As ArrayList
  Private myDescription As String

  Friend myListOfTargetElements As New ArrayList
  ''' <summary>
  ''' Elements collected by getelements, keyed by the text of their ElementID. It is cleared at the
  ''' start of each refresh and read again by the right-click handler.
  ''' </summary>
  Private myAvailableElementsDictionary As New Dictionary(Of String, EA.Element)
  Private myRootPackageElement As EA.Element = Nothing
  Private myRepository As EA.Repository

  ''' <summary>
  ''' Element type and stereotype filter passed to getelements. RCT and RCST below are the connector
  ''' type and stereotype that decide which list items start checked.
  ''' </summary>
  Dim RET As String = ""
  Dim REST As String = ""
  Friend RCT As String = ""
  Friend RCST As String = ""
  Friend myToolTip As String = ""


  Dim currentElement As EA.Element = Nothing

  ''' <summary>
  ''' Package element whose subtree supplies the list. It comes from the tree selection, from the
  ''' first package of the first model, or from the stored ID, and can later be replaced through the
  ''' picker.
  ''' </summary>
  Public Property myElements As New ArrayList
  Public Property ControlGUID As String
  Public Property manFlag As Boolean = False

  Public Property myRS As RMCH

  Public Function getclbRelatedElements() As CheckedListBox
    Return clbRelatedElements
  End Function

  ''' <summary>
  ''' Exposes the map from each displayed name, including any asterisk prefixes, to its element ID,
  ''' so callers can turn checked items back into elements.
  ''' </summary>
  Public Function getRelatedElementclbDictionary() As Dictionary(Of String, Integer)
    Return RelatedElementclbDictionary
  End Function

  Public Function getRCT() As String
    Return RCT
  End Function

  Public Function getRCST() As String
    Return RCST
  End Function

  Public Sub SetclbRelatedElementsIntegralHeight(ByVal pSet As Boolean)
    clbRelatedElements.IntegralHeight = pSet
  End Sub


  Public Property Selected As Boolean = False
  Public Property myCD As eaFormsLibrary.ControlDefinition

  Dim mycurrentlocation As String = "Location not set"

  Dim myPEID As Integer = 0
  Dim mySelectedRelatedElementPackage As EA.Package = Nothing


  ''' <summary>
  ''' Only copies settings from the control definition and arguments; no repository lookups happen
  ''' until Load. Any exception is logged, which can leave the remaining fields at their defaults.
  ''' </summary>
  Public Sub New(ByVal pRepository As EA.Repository, ByVal pCP As eaFormsLibrary.ControlDefinition, ByVal pElement As EA.Element, ByVal pRET As String, ByVal pREST As String, ByVal pRCT As String, ByVal pRCST As String)

    Try
      InitializeComponent()
      myRepository = pRepository
      myDescription = pCP.Text
      RET = pRET
      REST = pREST
      RCT = pRCT
      RCST = pRCST
      ControlGUID = pCP.GUID
      currentElement = pElement
      manFlag = pCP.Mandatory
      myToolTip = pCP.ToolTip
      myCD = pCP

    Catch ex As Exception
      PririLia.VELVIVANLogForm.reportException("REC New Exception", ex.ToString)
    End Try

  End Sub

  ''' <summary>
  ''' When no ID is stored yet for ControlGUID, the first two branches pick the tree-selected
  ''' package's element or, failing that, the first child package of the first model. They then
  ''' record its ID and save settings. Otherwise the stored ID is reused.
  ''' </summary>
  Private Sub REC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim M As String = ""
    Try

      lbREC.Text = "select target elements from list"

      'If this is the first time, there is no GUID in the Dictionary


      'First get the root package, which defaults to the tree selected package if it exists
      'Once it does exist, it is updated when the user chooses a new target package
      'Each time it is created, we save it to the GUIDElementDictionary and update it when it is updated
      If My.Settings.GUIDElementDictionary = "" Then
        myRootPackageElement = myRepository.GetTreeSelectedPackage.Element
        If myRootPackageElement Is Nothing Then
          Dim tempPkg1 As EA.Package = myRepository.Models.GetAt(0)
          Dim tempPkg2 As EA.Package = tempPkg1.Packages.GetAt(0)
          Dim tempC As EA.Element = tempPkg2.Element
          myRootPackageElement = tempC
          M = VelriNex.FQN.getFQNFromPackageRelatedElement(myRepository, tempC)
          RelatedElement_GUIDElementIDHelper.GUIDElementDictionary.Add(ControlGUID, tempC.ElementID.ToString)
          My.Settings.Save()
        Else
          M = VelriNex.FQN.getFQNFromPackageRelatedElement(myRepository, myRootPackageElement)
          RelatedElement_GUIDElementIDHelper.GUIDElementDictionary.Add(ControlGUID, myRootPackageElement.ElementID.ToString)
          My.Settings.Save()
        End If
      ElseIf RelatedElement_GUIDElementIDHelper.GUIDElementDictionary.ContainsKey(ControlGUID) = False Then
        myRootPackageElement = myRepository.GetTreeSelectedPackage.Element
        If myRootPackageElement Is Nothing Then
          Dim tempPkg1 As EA.Package = myRepository.Models.GetAt(0)
          Dim tempPkg2 As EA.Package = tempPkg1.Packages.GetAt(0)
          Dim tempC As EA.Element = tempPkg2.Element
          myRootPackageElement = tempC
          M = VelriNex.FQN.getFQNFromPackageRelatedElement(myRepository, tempC)
          RelatedElement_GUIDElementIDHelper.GUIDElementDictionary.Add(ControlGUID, tempC.ElementID.ToString)
          My.Settings.Save()
        Else
          M = VelriNex.FQN.getFQNFromPackageRelatedElement(myRepository, myRootPackageElement)
          RelatedElement_GUIDElementIDHelper.GUIDElementDictionary.Add(ControlGUID, myRootPackageElement.ElementID.ToString)
          My.Settings.Save()
        End If
      Else
        'There is a GUID already in the Dictionary  - get the ElementID 
        myPEID = RelatedElement_GUIDElementIDHelper.GUIDElementDictionary(ControlGUID)
        'and set the rootpackage
        If myPEID > 0 Then
          myRootPackageElement = myRepository.GetElementByID(myPEID)
          M = VelriNex.FQN.getFQNFromPackageRelatedElement(myRepository, myRepository.GetElementByID(myPEID))
        Else
          'No Good ElementID in GUIDElementDictionary (should not happen)
          Dim tempPkg1 As EA.Package = myRepository.Models.GetAt(0)
          Dim tempPkg2 As EA.Package = tempPkg1.Packages.GetAt(0)
          Dim tempC As EA.Element = tempPkg2.Element
          myRootPackageElement = tempC
          M = VelriNex.FQN.getFQNFromPackageRelatedElement(myRepository, tempC)
        End If
      End If


      If M = "" Then M = "Not set"


      btLocation.BringToFront()

      ' A package and its element share one GUID, so the root element is turned back into its
      ' package here before filling the list.
      mySelectedRelatedElementPackage = myRepository.GetPackageByGuid(myRootPackageElement.ElementGUID)
      refreshclb(clbRelatedElements, mySelectedRelatedElementPackage, RET, REST)
      ToolTip1.SetToolTip(lbREC, myToolTip)
      ToolTip1.SetToolTip(clbRelatedElements, myToolTip)

    Catch ex As Exception
      PririLia.VELVIVANLogForm.reportException("REC Load Exception", ex.ToString)
    End Try
  End Sub

  ''' <summary>
  ''' Rebuilds both the list box and RelatedElementclbDictionary from scratch, so no stale entries
  ''' or checks survive a change of package. A non-Nothing mySelectedRelatedElementPackage takes
  ''' precedence over pTargetPackage.
  ''' </summary>
  Private Sub refreshclb(ByVal clb As CheckedListBox, ByVal pTargetPackage As EA.Package, ByVal pRET As String, ByVal PREST As String)
    Try


      myAvailableElementsDictionary.Clear()
      If mySelectedRelatedElementPackage IsNot Nothing Then
        getelements(mySelectedRelatedElementPackage, pRET, PREST)
      Else
        getelements(pTargetPackage, pRET, PREST)
      End If
      clb.Items.Clear()
      RelatedElementclbDictionary.Clear()

      ' For example, with pRET "Class" and four matching elements the label reads "select Class
      ' target element(s)" followed by "from 4 element(s) below" on a second line.
      lbREC.Text = "select " & pRET & " target element(s)" & vbCrLf & "from " & myAvailableElementsDictionary.Count & " element(s) below"


      If myAvailableElementsDictionary.Count > 0 Then
        Dim tempkvp As KeyValuePair(Of String, EA.Element)
        For Each tempkvp In myAvailableElementsDictionary

          Dim tempint As Integer = 0

          'If multiple elements with same name exist in the package, add one more asterisk to the name of each later entry
          'This allows the Related Element Selection (REC) UserControl's clb to be used to select several elements to which a connection is required
          If RelatedElementclbDictionary.ContainsKey(tempkvp.Value.Name) Then
            Dim tempString As String
            tempString = "*" + tempkvp.Value.Name
            While RelatedElementclbDictionary.ContainsKey(tempString)
              tempString = "*" + tempString
            End While
            RelatedElementclbDictionary.Add(tempString, tempkvp.Key)
            tempint = clb.Items.Add(tempString)
          Else
            RelatedElementclbDictionary.Add(tempkvp.Value.Name, tempkvp.Key)
            tempint = clb.Items.Add(tempkvp.Value.Name)

          End If

          'set relateElementSelection (REC) checkedlistbox check
          If connectedToRelateElement(currentElement, tempkvp.Value, RCT, RCST) Then
            clb.SetItemChecked(tempint, True)
          End If

        Next

      End If
    Catch ex As Exception
      PririLia.VELVIVANLogForm.reportException("REC Refresh clb Exception", ex.ToString)
    End Try

  End Sub

  ''' <summary>
  ''' Looks only at connectors whose supplier end is the target element. The first one whose type
  ''' equals pRCT decides the result: True if its stereotype equals pRCST, False otherwise, and
  ''' later connectors are not examined.
  ''' </summary>
  Private Function connectedToRelateElement(ByVal pCurrentElement As EA.Element, ByVal pTElement As EA.Element, ByVal pRCT As String, ByVal pRCST As String) As Boolean
    Try
      Dim tID As Integer = pTElement.ElementID
      For Each c As EA.Connector In pCurrentElement.Connectors
        If c.SupplierID = tID Then
          If c.Type = pRCT Then
            If c.Stereotype = pRCST Then

              Return True

            Else
              Return False
            End If
          End If
        End If
      Next
    Catch ex As Exception
      PririLia.VELVIVANLogForm.reportException("REC Connected to Relate Element Exception", ex.ToString)
    End Try

    Return False

  End Function

  ''' <summary>
  ''' Unlike connectedToRelateElement, this accepts the target at either end of the connector and
  ''' keeps scanning until a connector matches both type and stereotype.
  ''' </summary>
  Private Function isConnectedTo(ByVal pSourceElement As EA.Element, ByVal pTargetElement As EA.Element, ByVal pRCT As String, ByVal pRCST As String) As Boolean
    Try

      For Each c As EA.Connector In pSourceElement.Connectors
        'Return True if connection between current element and existing targetElement is found
        If c.SupplierID = pTargetElement.ElementID Or c.ClientID = pTargetElement.ElementID Then
          If c.Stereotype = pRCST And c.Type = pRCT Then
            Return True
          End If
        End If
      Next
    Catch ex As Exception
      PririLia.VELVIVANLogForm.reportException("REC isConnectedTo Exception", ex.ToString)
    End Try
    'return false if connection between current element and existing targetElement is not  found
    Return False
  End Function


  ''' <summary>
  ''' Keyed by displayed list text and holding the ElementID. Each key gets a unique asterisk prefix
  ''' in refreshclb, so duplicate names never collide.
  ''' </summary>
  Friend RelatedElementclbDictionary As New Dictionary(Of String, Integer)

  ''' <summary>
  ''' Recursive depth-first walk that adds to myAvailableElementsDictionary without clearing it, so
  ''' the caller must clear it first. If Add meets an ElementID already present it throws, and the
  ''' Catch then ends the walk of that package.
  ''' </summary>
  Private Sub getelements(ByVal pPackage As EA.Package, ByVal pRET As String, ByVal pREST As String)


    Try

      ' The combo box's prompt text counts as no type filter.
      If pRET = "Select from list or type element type" Then pRET = ""

      If pPackage IsNot Nothing Then


        Dim e As EA.Element
        For Each e In pPackage.Elements

          ' A type match also needs an exact stereotype match. With an empty pRET, every element
          ' is added whatever its stereotype.
          If e.Type = pRET And e.Stereotype = pREST Then
            myAvailableElementsDictionary.Add(e.ElementID, e)
          Else
            If pRET = "" Then
              myAvailableElementsDictionary.Add(e.ElementID, e)
            End If
          End If

        Next

        Dim p As EA.Package
        For Each p In pPackage.Packages

          getelements(p, pRET, pREST)

        Next

      End If
    Catch ex As Exception
      PririLia.VELVIVANLogForm.reportException("REC getElement Exception", ex.ToString)
    End Try

  End Sub

  ''' <summary>
  ''' True only when the repository returns an element for pID. An exception is logged and yields
  ''' False.
  ''' </summary>
  Public Shared Function isValidElementID(ByVal pRepository As EA.Repository, ByVal pID As Integer) As Boolean
    'does not check if this is the correct stereotyped type of element
    Try
      Dim tempE As EA.Element = pRepository.GetElementByID(pID)
      If tempE IsNot Nothing Then
        Return True
      End If

    Catch ex As Exception
      PririLia.VELVIVANLogForm.reportException("REC is Valid ElementID Exception", ex.ToString)
    End Try
    Return False

  End Function


  ''' <summary>
  ''' The picker is limited to packages and returns the chosen item's ID, and a result of zero or
  ''' less leaves everything unchanged. The old dictionary entry is removed before Add because Add
  ''' throws on an existing key.
  ''' </summary>
  Private Sub btLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLocation.Click
    Try
      Dim t As String = "IncludedTypes=Package"
      Me.BringToFront()
      Dim tID As Integer = myRepository.InvokeConstructPicker(t)
      If tID > 0 Then
        Dim telem As EA.Element = myRepository.GetElementByID(tID)
        mySelectedRelatedElementPackage = myRepository.GetPackageByGuid(telem.ElementGUID)
        mylocation = VelriNex.FQN.getFQNFromPackageRelatedElement(myRepository, telem)
        If RelatedElement_GUIDElementIDHelper.GUIDElementDictionary.ContainsKey(ControlGUID) Then RelatedElement_GUIDElementIDHelper.GUIDElementDictionary.Remove(ControlGUID)
        RelatedElement_GUIDElementIDHelper.GUIDElementDictionary.Add(ControlGUID, telem.ElementID)
        My.Settings.Save()
        myListOfTargetElements.Clear()
        'need to refresh the checked list box
        refreshclb(clbRelatedElements, mySelectedRelatedElementPackage, RET, REST)
      End If

    Catch ex As Exception
      PririLia.VELVIVANLogForm.reportException("REC New Exception", ex.ToString)
    End Try
  End Sub

  Private Sub clbRelatedElements_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles clbRelatedElements.MouseDoubleClick
    ' Forwarded with the list box's parent, which is this control, so the handler sees the whole
    ' control rather than the inner list. Nothing happens while myRS is unset.
    If myRS IsNot Nothing Then
      myRS.mControl_MouseDoubleClick(sender.parent, e)
    End If
  End Sub

  Private Sub clbRelatedElements_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles clbRelatedElements.MouseDown
    Try
      ' Acts on the currently selected item, not the item under the pointer. Leading asterisks are
      ' stripped so that "**Pump" becomes "Pump", and then every available element named Pump is
      ' listed with its ElementID.
      If e.Button = Windows.Forms.MouseButtons.Right Then
        Dim x As Integer = sender.selectedindex
        Dim n As String = sender.selectedItem

        'see if string starts with *
        Do While Strings.Left(n, 1) = "*"
          n = Strings.Right(n, Len(n) - 1)
        Loop
        Dim ss As String = "Information for selected item : " & n & vbCrLf
        Dim et As String
        Dim tkvp As KeyValuePair(Of String, EA.Element)
        For Each tkvp In myAvailableElementsDictionary
          et = tkvp.Value.Name
          If et = n Then
            ss &= et & " : ElementID = " & tkvp.Value.ElementID & vbCrLf
          End If
        Next

        MsgBox(ss, MsgBoxStyle.OkOnly, "eaForms Related Element properties")

      End If

    Catch ex As Exception
      PririLia.VELVIVANLogForm.reportException("REC clbRelatedElements_MouseDown Exception", ex.ToString)
    End Try
  End Sub

  Private Sub clbRelatedElements_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles clbRelatedElements.MouseHover
    Dim x As Object = sender
  End Sub

  Private Sub clbRelatedElements_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles clbRelatedElements.MouseMove
    ' Passes moves on with the parent control as sender, as the double-click handler does.
    If myRS IsNot Nothing Then
      myRS.mControl_MouseMove(sender.parent, e)
    End If

  End Sub


  Private Sub clbRelatedElements_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles clbRelatedElements.MouseUp

  End Sub

End Class
