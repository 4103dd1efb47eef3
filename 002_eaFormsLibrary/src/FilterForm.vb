#Region "Imports"
Imports PririLia.VELVIVANLogForm
Imports EA
#End Region

''' <summary>
''' target selection form for the copied controls
''' </summary>
''' <remarks>Pick one of the alternative target forms (same and opposite MDG) to copy the controls to.</remarks>
Friend Class frmTargetForm
#Region "Class storage variables"
    Private _ControlsToCopy As ArrayList         ' variable for the controls to move to the new target form
    Private _fs As FS_FormStore             ' eaFormsLibrary storage for all formdefinitions for this MDG
    Private _sessionID As Integer = 0       ' the SessionID
    ''' <summary>
    ''' Stays Nothing until a combobox item resolves to a definition.
    ''' </summary>
    Private _FD As FormDefinition = Nothing ' the target formdefinition where we will copy the controls to
#End Region

    ''' <summary>
    ''' Constructor for the form
    ''' </summary>
    ''' <param name="pFormStore">FormStore with all formdefinitions on it</param>
    ''' <param name="pListOfControls">List of selected controls to copy to another target form</param>
    Public Sub New(ByVal pFormStore As FS_FormStore, ByVal pListOfControls As ArrayList)
        Try
            InitializeComponent()
            _fs = pFormStore
            _ControlsToCopy = pListOfControls
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Formload event to populate the combobox with the list of allowed target forms
    ''' </summary>
    ''' <param name="sender">formload event sender</param>
    ''' <param name="e">eventhandler</param>
    Private Sub frmTargetForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With no form store the combobox stays empty, so _FD is never set and a copy returns No.
        Try
            'fill cbTarget with items
            If Not _fs Is Nothing Then
                ' clear all items initially
                cbTargetForm.Items.Clear()

                ' add them fresh
                For Each FD As FormDefinition In _fs.FDs
                    ' The combobox shows ToString (the name). The session ID is kept to look up
                    ' the definition on selection.
                    cbTargetForm.Items.Add(New targetForm(FD.sessionID, FD.Name))
                Next

                ' sort items on name
                cbTargetForm.Sorted = True

                ' set selectedindex to the first if present
                If cbTargetForm.Items.Count > 0 Then cbTargetForm.SelectedIndex = 0
            End If
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Picks a selected item from the combobox.
    ''' Fills the textboxes accordingly with FD info
    ''' </summary>
    ''' <param name="sender">combobox selectedindexchanged event sender</param>
    ''' <param name="e">eventhandler</param>
    ''' <remarks>Fills the textboxes and sets the sessionID for the FD that is selected as the target form</remarks>
    Private Sub cbTargetForm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTargetForm.SelectedIndexChanged
        Try
            'sets the current sessionID selected     
            Dim cbItem As targetForm = TryCast(sender.selecteditem, targetForm)
            ' TryCast gives Nothing when no item is selected. The exception that follows is caught
            ' and reported below.
            _sessionID = cbItem.ID
            'set the FD using the sessionID to get the right one
            _FD = _fs.getFDusingSessionID(_sessionID)
            If Not _FD Is Nothing Then
                'there is a FD as selected target
                'fill everything in using the previously selected target FD
                tbFormName.Text = cbItem.Name
                Select Case _FD.EAFormType
                    Case EAFFormType.Attribute
                        tbFormType.Text = "Attribute"
                    Case EAFFormType.Connector
                        tbFormType.Text = "Connector"
                    Case EAFFormType.Element
                        tbFormType.Text = "Element"
                    Case EAFFormType.Method
                        tbFormType.Text = "Method"
                    Case Else
                        ' Any other form type shows this placeholder.
                        tbFormType.Text = "NOT SET???!"
                End Select
                tbFormMDG.Text = _FD.MDG
                tbElementType.Text = _FD.ElementType
                'there can be more than 1 stereotype
                Dim Stereos As String = ""
                If _FD.Stereotypes.Count > 0 Then
                    'fill everything in
                    For Each stereo As String In _FD.Stereotypes
                        ' Each stereotype is followed by a comma, e.g. "A,B,". No stereotypes
                        ' leaves the box empty.
                        Stereos &= stereo & ","
                    Next
                End If
                tbFormStereotype.Text = Stereos
            Else
                ' _FD stays Nothing, so a copy returns No, and the textboxes keep the previous
                ' target's values.
                MsgBox("No FD found", MsgBoxStyle.SystemModal + MsgBoxStyle.Critical, "Selecting FD error")
            End If

        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Confirm button clicked, copy the controls to the new control
    ''' </summary>
    ''' <param name="sender">copy button click event</param>
    ''' <param name="e">eventhandler</param>
    ''' <remarks>All selected controls are duplicated and added to the new target form. Also the same ID is kept!</remarks>
    Private Sub btCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCopy.Click
        Try
            ' Both operands are always evaluated, so _ControlsToCopy must not be Nothing even when
            ' no target is chosen. Any failure ends in the No result below.
            If Not _FD Is Nothing And _ControlsToCopy.Count > 0 Then
                ' Every item must be a ControlDefinition. A failed cast mid-loop leaves the
                ' controls already added on _FD while the dialog still returns No.
                For Each ctrlelem As ControlDefinition In _ControlsToCopy
                    ' make a new controldefinition and populate it with the element data from the selected controls
                    Dim controlDef As New ControlDefinition(ctrlelem)
                    ' WARNING: ID's are copied and kept this way
                    _FD.Controls.Add(controlDef)
                Next
                ' Return skips the No assignment below. Setting DialogResult closes the modal
                ' dialog.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Return
            End If
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
        ' Reached when no target is set, the list is empty, or an exception was caught.
        Me.DialogResult = Windows.Forms.DialogResult.No
    End Sub

End Class

''' <summary>
''' internal class to store label and ID in for the combobox
''' </summary>
Friend Class targetForm
    Public Sub New(ByVal pID As Integer, ByVal pName As String)
        ID = pID
        Name = pName
    End Sub

    ''' <summary>
    ''' returns the name of this targetForm entry for the combobox
    ''' </summary>
    ''' <returns>returns the name of the targetForm as a string</returns>
    ''' <remarks>Needed for the combobox</remarks>
    Public Overrides Function ToString() As String
        ' The combobox displays and sorts on this value.
        Return Name
    End Function

    ''' <summary>
    ''' ID of the targetform = sessionID
    ''' </summary>
    ''' <value>Should be the sessionID of the target form</value>
    ''' <returns>Returns the sessionID of the targetform</returns>
    Public Property ID() As Integer
    ''' <summary>
    ''' The name of the targetform
    ''' </summary>
    ''' <value>Needs to be the label of the target form</value>
    ''' <returns>Returns the label of the targetform</returns>
    Public Property Name() As String

End Class
