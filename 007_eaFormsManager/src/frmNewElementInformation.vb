' Collects the name, description and target element kind for a new form and writes them into the
' FormDefinition passed to the constructor. On load the MDG combo box is filled and preselected
' with "EA Core Elements", which runs the MDG selection handler. That handler switches the
' controls between core mode and MDG mode, records the choice in currentMDG and rebuilds the
' element type list. A selection in that list then refreshes either the stereotype list or the
' core type box. Save checks the inputs against the placeholder texts, fills the definition and
' returns OK, while Cancel closes without setting a result.
Imports PririLia.VELVIVANLogForm
Imports eaFormsLibrary
Imports VelriNex

Friend Class frmNewElementInformation

    Private _FormDefinition As FormDefinition
    Private _Repository As EA.Repository
    ''' <summary>
    ''' Name of the MDG in use. The MDG selection handler sets it to "EA Core Elements", to the
    ''' chosen MDG name, or to empty when updateMDGData returns False. setElementList and
    ''' btSave_Click read it.
    ''' </summary>
    Private currentMDG As String = ""

    Public Sub New(ByVal pRepository As EA.Repository, ByVal pFormDefinition As FormDefinition)

        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        _Repository = pRepository
        _FormDefinition = pFormDefinition

    End Sub

    Private Sub frmNewElementInformation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' These fixed texts act as placeholders, and btSave_Click compares against the exact
            ' same strings, so a change here must be matched there.
            tbName.Text = "Enter a unique name for form"
            ' Filling the MDG list selects "EA Core Elements", which fires
            ' cbMDG_SelectedIndexChanged and sets currentMDG before setElementList uses it.
            setElementMDGList()
            setElementList()
            tbStereotypes.Text = "<All>"

            rtbNotes.Text = "Enter a description for the form"

        Catch ex As Exception
            reportAppError("Create new form - Load exception", ex.ToString)
        End Try
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub

    Private Sub btSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSave.Click
        Try
            ' Each Exit Sub in this method leaves the dialog open with no result so the user can
            ' correct the input. Only a fully valid entry reaches the OK result.
            If tbName.Text <> "Enter a unique name for form" Then
                _FormDefinition.Name = tbName.Text
            Else
                MsgBox("Please enter a name for your form")
                Exit Sub
            End If

            _FormDefinition.Notes = rtbNotes.Text
            If rtbNotes.Text = "Enter a description for the form" Then
                MsgBox("Please provide a description for your form")
                Exit Sub
            End If

            If cbListofMDGs.Text = "" Or cbListofMDGs.Text = "EA Core Elements" Then

                _FormDefinition.ElementType = cbElementType.Text
                _FormDefinition.MDG = currentMDG

                Dim stereotypesInString As String = tbStereotypes.Text


                ' The "<All>" placeholder, shown when no stereotype is picked, becomes an empty
                ' string so it is not passed on as a stereotype name.
                If stereotypesInString = "<All>" Then
                    stereotypesInString = ""
                End If

                _FormDefinition.Stereotypes = VelriNex.TypeConversions.ConvertStereotypesInStringToArrayList(stereotypesInString)


                If cbElementType.Text = "" Then
                    MsgBox("Please select an Element TYpe")
                    Exit Sub

                End If
            Else

                ' In MDG mode the combo box lists MDG types. The core type shown in tbMDGElement
                ' becomes ElementType, and the chosen MDG type is stored as MDGStereotype.
                _FormDefinition.ElementType = tbMDGElement.Text
                _FormDefinition.MDGStereotype = cbElementType.Text
                _FormDefinition.MDG = currentMDG

                If tbMDGElement.Text = "" Then
                    MsgBox("Please select an MDG Element Type")
                    Exit Sub
                End If

               
            End If

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
           
        Catch ex As Exception
            reportAppError("New form information exception", ex.ToString)
        End Try

        ' Reached after success and also after a caught exception, so an error closes the dialog
        ' without the OK result.
        Me.Close()

    End Sub

    Private Sub cbFormType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbElementType.SelectedIndexChanged

        Try
            Dim elementType As String = "Class"

            If Not (cbElementType.SelectedItem Is Nothing) Then

                elementType = cbElementType.SelectedItem.ToString
                Dim selectedMDG As String = cbListofMDGs.SelectedItem.ToString

                ' Core mode reloads the stereotypes for the chosen type and resets the text to
                ' "<All>". In MDG mode, picking an MDG type fills tbMDGElement with its core type
                ' and puts the MDG type itself in the stereotype text.
                If selectedMDG = "EA Core Elements" Or selectedMDG = "" Then

                    updateStereotypes(elementType)
                    tbStereotypes.Text = "<All>"

                Else
                    tbMDGElement.Text = MDGInformation.CoreElementForMDGElementType(selectedMDG, elementType)
                    tbStereotypes.Text = elementType
                End If

            End If
        Catch ex As Exception
            reportAppError("Create new form - Creating stereotype list exception", ex.ToString)
        End Try

    End Sub


    Private Sub lstbStereotypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstbStereotypes.SelectedIndexChanged
        Try
            Dim stereotypes As New ArrayList
            Dim stereotype As String
            For Each stereotype In lstbStereotypes.SelectedItems
                stereotypes.Add(stereotype)
            Next

            ' With nothing selected the text falls back to "<All>", the same placeholder that
            ' btSave_Click turns into an empty string.
            If stereotypes.Count = 0 Then
                stereotypes.Add("<All>")
            End If


            tbStereotypes.Text = VelriNex.TypeConversions.ConvertArrayOfStereotypesIntoString(stereotypes)

        Catch ex As Exception
            reportAppError("lstbStereotypes_SelectedIndexChanged exception", ex.ToString)
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            ' Opens this dialog's topic in the compiled help file.
            VelriNex.HelpHelper.helpFor(Me, "eaFormsHelp.chm", 1686)
        Catch ex As Exception
            reportAppError("Create new form -getting help exception", ex.ToString)

        End Try
    End Sub

    Private Sub setElementList()

        Try
            cbElementType.Items.Clear()

            ' Rebuilds the element type choices for currentMDG, so currentMDG must be updated
            ' first. This runs on load and at the end of every MDG selection change.
            For Each elementType In TypeLists.CreateElementTypesList(_Repository, currentMDG)
                cbElementType.Items.Add(elementType)
            Next

            ' The first entry is preselected only when more than one type is listed. The selection
            ' fires cbFormType_SelectedIndexChanged, which loads the stereotypes.
            If cbElementType.Items.Count > 1 Then
                cbElementType.SelectedIndex = 0
            End If

        Catch ex As Exception
            reportAppError("Create new form - setElementList exception", ex.ToString)

        End Try

    End Sub

    Private Sub updateStereotypes(ByVal pElementType As String)
        Try
            ' An empty type leaves the existing stereotype list as it is rather than clearing it.
            If Not (pElementType = "") Then
                lstbStereotypes.Items.Clear()

                For Each stereotype In VelriNex.ElementContent.CreateElementStereotypeList(_Repository, pElementType)
                    lstbStereotypes.Items.Add(stereotype)
                Next

            End If
        Catch ex As Exception
            reportAppError("Create new form - updateStereotypes exception", ex.ToString)

        End Try
    End Sub

    Private Sub setElementMDGList()

        Try
            Dim mdgArrayList As ArrayList = MDGInformation.getArrayListOfMDGs(_Repository)
            cbListofMDGs.Items.Clear()
            ' Sorting before the insert keeps "EA Core Elements" at the top whatever order the MDG
            ' names come in.
            mdgArrayList.Sort()


            mdgArrayList.Insert(0, "EA Core Elements")


            For Each mdg As String In mdgArrayList
                cbListofMDGs.Items.Add(mdg)
            Next

            ' Setting the selection after the items are added changes the index and raises
            ' cbMDG_SelectedIndexChanged.
            cbListofMDGs.SelectedItem = "EA Core Elements"

        Catch ex As Exception
            reportAppError("Create new form -  setMDGList exception", ex.ToString)

        End Try

    End Sub

    Private Sub cbMDG_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbListofMDGs.SelectedIndexChanged
        Try

            Dim elementType As String = ""

            If cbListofMDGs.SelectedItem.ToString = "EA Core Elements" Or cbListofMDGs.SelectedItem.ToString = "" Then
                elementType = ""
                disableMDGItems()
                currentMDG = "EA Core Elements"

                Dim coreElementType As String = ""
                If Not (cbElementType.SelectedItem Is Nothing) Then
                    coreElementType = cbElementType.SelectedItem.ToString
                End If
                updateStereotypes(coreElementType)

            Else


                ' currentMDG takes the MDG name before updateMDGData is tried. If that returns
                ' False, currentMDG is reset to empty and the controls keep their previous mode.
                ' setElementList below still runs with the empty value.
                currentMDG = cbListofMDGs.SelectedItem.ToString
                If MDGInformation.updateMDGData(currentMDG) Then
                    currentMDG = cbListofMDGs.SelectedItem.ToString
                    enableMDGItems()
                    ' Clearing both fields forces a new MDG type choice, which btSave_Click checks
                    ' through tbMDGElement.
                    tbMDGElement.Text = ""
                    cbElementType.Text = ""
                Else
                    currentMDG = ""
                End If


            End If

            setElementList()

        Catch ex As Exception
            reportAppError("Create new form -  MDG selected index changed exception", ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Core mode hides the core type box and shows the stereotype list and the editable stereotype
    ''' text box.
    ''' </summary>
    Private Sub disableMDGItems()
        Try

            lbMDGElement.Visible = False
            tbMDGElement.Visible = False
            lstbStereotypes.Visible = True
            tbStereotypes.ReadOnly = False
            lbStereotypes.Visible = True
            tbStereotypes.Visible = True
            lbFormType.Text = "Element Type"


        Catch ex As Exception
            reportAppError("disableMDGItems exception", ex.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' MDG mode hides the stereotype controls and makes the core type box read-only, because that
    ''' box is filled from the chosen MDG type.
    ''' </summary>
    Private Sub enableMDGItems()
        Try

            lbMDGElement.Visible = True
            tbMDGElement.Visible = True
            lstbStereotypes.Visible = False
            tbStereotypes.ReadOnly = True
            lbStereotypes.Visible = False
            tbStereotypes.Visible = False
            lbFormType.Text = "MDG Type"
            lbMDGElement.Text = "EA Core Type"

            tbMDGElement.ReadOnly = True


        Catch ex As Exception
            reportAppError("enableMDGItems exception", ex.ToString)

        End Try
    End Sub

End Class
