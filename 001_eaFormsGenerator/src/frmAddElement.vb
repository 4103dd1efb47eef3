' Provides a dialog that creates a new element under an existing EA element or package and
' optionally links it to that element with a new connector. The constructors store the repository,
' the starting element, the package and the linked/owned flags. The Load handler fills the type
' and stereotype combo boxes from the shared list helpers, and the two TextChanged handlers refill
' the stereotype lists whenever a type changes. btAdd reads those shared fields and the combo box
' text, writes the new element and connector through the EA automation objects, and reports the
' outcome through DialogResult.
Imports eaForm = eaFormsLibrary
Imports EA


Public Class frmAddElement
    ''' <summary>
    ''' The starting element supplies the defaults shown in the combo boxes, is the owner when the
    ''' new element is owned, and is the source of any new connector.
    ''' </summary>
    Private myElement As EA.Element = Nothing
    Private myPackage As EA.Package = Nothing
    Private myRepository As EA.Repository = Nothing


    'private variables
    Private myFormType As String = ""
    Private myFormMDG As String = ""
    ''' <summary>
    ''' Offered as the only connector type when the related-element helper returns no connector
    ''' types.
    ''' </summary>
    Private Const cDefaultConnector As String = "Dependency"


    ''' <summary>
    ''' isLinked and isOwned decide what btAdd creates, while formType only changes the caption and
    ''' which connector controls are shown.
    ''' </summary>
    Private isLinked As Boolean = True
    Private isOwned As Boolean = False
    Private formType As String = ""

    ''' <summary>
    ''' This overload leaves myPackage as Nothing, so btAdd on a form built this way only shows its
    ''' "non-existent" message. Exceptions are reported and swallowed, so a partly initialised form
    ''' can still be shown.
    ''' </summary>
    Public Sub New(ByVal myLocalFormGeneratorRepository As EA.Repository, ByVal pElement As EA.Element, ByVal pLink As Boolean, ByVal pOwned As Boolean)
        Try
            'This call is required by the designer.
            InitializeComponent()
            'store the repository 
            myRepository = myLocalFormGeneratorRepository
            myElement = pElement
            isLinked = pLink
            isOwned = pOwned
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' This is the only overload that supplies a package and a formType, and both are needed by
    ''' btAdd and by the caption logic in Load.
    ''' </summary>
    Public Sub New(ByVal myLocalFormGeneratorRepository As EA.Repository, ByVal pPackage As EA.Package, ByVal pElement As EA.Element, ByVal pLink As Boolean, ByVal pOwned As Boolean, ByVal pType As String)
        Try
            'This call is required by the designer.
            InitializeComponent()
            'store the repository 
            myRepository = myLocalFormGeneratorRepository
            myPackage = pPackage
            myElement = pElement
            isLinked = pLink
            isOwned = pOwned
            formType = pType
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Setting a combo box's Text or SelectedItem here raises its TextChanged handler. Load then
    ''' clears and refills the stereotype lists afterwards, so at startup its own lists replace
    ''' whatever those handlers added.
    ''' </summary>
    Private Sub frmAddElement_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            'set up the combo boxes etc. 
            cbElementType.Text = "Select from list or type element type"
            cbElementType.Items.Clear()
            ' Package is left out of the list, so the user can only get it by typing it.
            For Each pStr In eaForm.TypeLists.CreateElementTypesList(myRepository, "")
                If (Not (pStr = "Package")) Then
                    cbElementType.Items.Add(pStr)
                End If
            Next
            cbElementType.Sorted = True
            cbElementType.SelectedItem = myElement.Type

            'element stereotypes
            If myFormMDG = "" Or myFormMDG = "EA Core Elements" Then
            Else
                cbElementStereotype.Text = "No stereotypes for MDG"
            End If
            cbElementStereotype.Items.Clear()
            ' The stereotype list is keyed on the starting element's type, so it matches the type
            ' just preselected.
            For Each pStr As String In VelriNex.ElementContent.CreateElementStereotypeList(myRepository, myElement.Type())
                cbElementStereotype.Items.Add(pStr)
            Next
            If cbElementStereotype.Items.Count > 0 Then
                If cbElementStereotype.Items.Contains("Select from list") Then
                    cbElementStereotype.Items.Remove("Select from list")
                End If
            End If
            cbElementStereotype.Sorted = True
            cbElementStereotype.SelectedItem = myElement.Stereotype

            'connector types 
            cbConnectorType.Items.Clear()
            ' myFormMDG is never assigned in this class, so the empty string is passed here.
            Dim pAL2 As ArrayList = eaForm.RelatedElementReference.getREConnectorTypes(myRepository, myFormMDG)
            For Each pStr2 In pAL2
                cbConnectorType.Items.Add(pStr2)
            Next
            ' If no connector types come back, Dependency becomes the only entry. For "Add linked
            ' element", the Select Case below then overwrites the text with "Select from list", so
            ' the user must still pick Dependency explicitly.
            If cbConnectorType.Items.Count > 0 Then
                cbConnectorType.Sorted = True
            Else
                cbConnectorType.Items.Add(cDefaultConnector)
                cbConnectorType.Text = cDefaultConnector
            End If
            Dim pType2 As String = formType
            ' These captions must match the pType strings passed to the second constructor
            ' exactly. Any other value keeps the designer caption and leaves the connector fields
            ' visible.
            Select Case pType2
                Case "Add linked element"
                    cbConnectorType.Text = "Select from list"
                    Me.Text = "Add linked element"
                Case "Add Owned and linked element"
                    cbConnectorType.Text = "Select from list"
                    Me.Text = "Add owned and linked element"
                ' Only the visibility changes. If isLinked is still True, btAdd keeps demanding a
                ' connector type that the user can no longer see.
                Case "Add owned element"
                    'hide the connector fields
                    cbConnectorType.Visible = False
                    cbConnectorStereotype.Visible = False
                    Label4.Visible = False
                    Label6.Visible = False
                    Me.Text = "Add owned element"
                Case Else
                    cbConnectorType.Text = "Select from list"
            End Select

            'conntector stereotypes
            cbConnectorStereotype.Items.Clear()
            ' An empty type filter loads stereotypes for all connector types before any type is
            ' chosen.
            For Each pStr In eaForm.RelatedElementReference.getREConnectorStereotypes(myRepository, "")
                cbConnectorStereotype.Items.Add(pStr)
            Next
            If cbConnectorStereotype.Items.Count > 0 Then
                If cbConnectorStereotype.Items.Contains("Select from list of type stereotype") Then
                    cbConnectorStereotype.Items.Remove("Select from list of type stereotype")
                End If
            End If
            cbConnectorStereotype.Sorted = True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub


    ''' <summary>
    ''' On success the result is OK. A validation message exits with DialogResult unchanged. A
    ''' missing element or package, or any exception, falls through to Abort.
    ''' </summary>
    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Try
            If (Not (myElement Is Nothing)) And (Not (myPackage Is Nothing)) Then
                Dim pElement As EA.Element = Nothing
                Dim pConnector As EA.Connector
                If (isLinked = True) Then
                    ' Validating before anything is written means a bad connector type creates no
                    ' orphan element.
                    If (cbConnectorType.Text = "" Or cbConnectorType.Text = "Select from list") Then
                        MsgBox("You need to specify a valid connector type - please try again")
                        Exit Sub
                    End If
                End If
                ' An owned element goes under myElement, unless myElement is itself a Package, in
                ' which case it goes into myPackage. An unowned element always goes into
                ' myPackage.
                If (isOwned = True) Then
                    'if the parent is a package then add to the package rather than the current element
                    If (myElement.Type = "Package") Then
                        pElement = myPackage.Elements.AddNew(tbName.Text, cbElementType.Text)
                        ' The rich text from the editor is converted before being stored as the
                        ' element's notes. Update must run before Refresh so the collection
                        ' reloads the saved element.
                        pElement.Notes = VelriNex.TypeConversions.convertRTF2EA(myRepository, eRTB.myRTF)
                        pElement.Stereotype = cbElementStereotype.Text
                        pElement.Update()
                        myPackage.Elements.Refresh()
                    Else
                        ' Here the new element becomes a child of the starting element rather than
                        ' a member of the package.
                        pElement = myElement.Elements.AddNew(tbName.Text, cbElementType.Text)
                        pElement.Notes = VelriNex.TypeConversions.convertRTF2EA(myRepository, eRTB.myRTF)
                        pElement.Stereotype = cbElementStereotype.Text
                        pElement.Update()
                        myElement.Elements.Refresh()
                    End If
                Else
                    'just sitting in the current package
                    pElement = myPackage.Elements.AddNew(tbName.Text, cbElementType.Text)
                    pElement.Notes = VelriNex.TypeConversions.convertRTF2EA(myRepository, eRTB.myRTF)
                    pElement.Stereotype = cbElementStereotype.Text
                    pElement.Update()
                    myPackage.Elements.Refresh()
                End If
                If (isLinked = True) Then
                    If (cbConnectorType.Text = "" Or cbConnectorType.Text = "Select from list") Then
                        MsgBox("You need to specify a valid connector type - please try again")
                        Exit Sub
                    End If
                    ' The connector is created from myElement's connector collection, and
                    ' SupplierID then makes the new element its target. For that reason pElement
                    ' must be saved first so its ElementID is valid.
                    pConnector = myElement.Connectors.AddNew("", cbConnectorType.Text)
                    Dim pError As String = myElement.Connectors.GetLastError()
                    pConnector.Stereotype = cbConnectorStereotype.Text
                    pConnector.SupplierID = pElement.ElementID
                    pConnector.Update()
                    ' Both ends and the package are refreshed so the collections that callers read
                    ' afterwards include the new connector.
                    myElement.Connectors.Refresh()
                    pElement.Connectors.Refresh()
                    myPackage.Elements.Refresh()
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
                Exit Sub
            Else
                MsgBox("Unable to add to non-exisitant element/package")
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Typing or choosing an element type rebuilds the stereotype list for that type and removes
    ''' the placeholder entry, which the helper seems to include.
    ''' </summary>
    Private Sub cbElementType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbElementType.TextChanged
        Try
            cbElementStereotype.Items.Clear()
            For Each pStr In eaForm.RelatedElementReference.getREElementStereotypes(myRepository, cbElementType.Text)
                cbElementStereotype.Items.Add(pStr)
            Next
            If cbElementStereotype.Items.Contains("Select from list of type stereotype") Then
                cbElementStereotype.Items.Remove("Select from list of type stereotype")
            End If
            cbElementStereotype.Sorted = True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' The reset text "Select from list" is mapped to an empty filter, so the full stereotype list
    ''' comes back instead of a lookup on the placeholder string.
    ''' </summary>
    Private Sub cbConnectorType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbConnectorType.TextChanged
        Try
            cbConnectorStereotype.Items.Clear()
            'run through all the stereotypes if reset
            If cbConnectorType.Text = "Select from list" Then
                For Each pStr In eaForm.RelatedElementReference.getREConnectorStereotypes(myRepository, "")
                    cbConnectorStereotype.Items.Add(pStr)
                Next
            Else
                For Each pStr In eaForm.RelatedElementReference.getREConnectorStereotypes(myRepository, cbConnectorType.Text)
                    cbConnectorStereotype.Items.Add(pStr)
                Next
            End If
            If cbConnectorStereotype.Items.Count > 0 Then
                If cbConnectorStereotype.Items.Contains("Select from list of type stereotype") Then
                    cbConnectorStereotype.Items.Remove("Select from list of type stereotype")
                End If
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Cancel writes nothing to the repository, and the caller sees only DialogResult.Cancel.
    ''' </summary>
    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString(), "")
        End Try
    End Sub
End Class
