' Lists the Pre-condition constraints of the panel's element in a list view and opens an edit
' dialog for the row the user double-clicks. Construction sets the columns, fills the list through
' populatelv and hooks up the double-click handler, while refreshControl refills it later.
' populatelv puts the element ID in each row's first cell and the constraint name in its third.
' The handler reads those cells back to locate the constraint, so both must keep that layout.
Imports System.Windows.Forms
Imports EA

Imports eaFormsLibrary

Class FG_lvPreConditions
    Inherits FG_ListView
    Implements I_FG_Control

    Private Property myName As String Implements I_FG_Control.Name
    ''' <summary>
    ''' Header texts, matched by index with the widths in ColumnWidths.
    ''' </summary>
    Dim ColumnName() As String = {"Name", "Description"}
    Dim ColumnWidths() As Integer = {40, 60}

    Sub New(ByRef pPanel As FG_Panel, pCD As ControlDefinition, pToolTip As ToolTip)
        MyBase.New(pPanel, pCD, pToolTip)

        Try
            Me.Name = pCD.Name

            ColumnSettings = New ColumnSettings(ColumnName, ColumnWidths)
            initListView(0, 0)
            populatelv()
            AddHandler MyBase.DoubleClick, AddressOf ListViewDoubleClickEvents

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub

    ''' <summary>
    ''' Edits are saved by the constraint dialog, not here, so this method simply reports success.
    ''' </summary>
    Friend Overloads Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Try
            Return True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return False
    End Function

    Friend Overloads Sub refreshControl() Implements I_FG_Control.RefreshControl
        Try
            Call Me.populatelv()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    Friend Overloads Sub dispose() Implements I_FG_Control.dispose
        MyBase.dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds every row from the element's constraints whose Type is exactly "Pre-condition".
    ''' Each row holds the element ID, the label PreCondition, the constraint name and the notes
    ''' converted to plain text. For example, a pre-condition named Ready on element 7 gives 7,
    ''' PreCondition, Ready, text.
    ''' </summary>
    Private Sub populatelv()
        Try
            Dim lPreConditiondescription As String
            Dim j As Integer = 1
            Dim CCount As Integer

            Items.Clear()

            ' The element is saved and its constraints reloaded first, so the list reflects the
            ' model rather than a stale collection.
            myPanel.Element.Update()
            myPanel.Element.Constraints.Refresh()
            CCount = myPanel.Element.Constraints.Count

            If CCount < 1 Then
                Exit Sub
            End If
            Dim i As Integer
            For i = 0 To CCount - 1
                Dim preConditionFG As Constraint
                preConditionFG = myPanel.Element.Constraints.GetAt(i)
                If preConditionFG.Type = "Pre-condition" Then
                    ' The ID becomes the row text, which is cell 0, so the added subitems land in
                    ' cells 1 to 3.
                    With Items.Add(myPanel.Element.ElementID.ToString)
                        .SubItems.Add("PreCondition")
                        .SubItems.Add(preConditionFG.Name)
                        lPreConditiondescription = VelriNex.TypeConversions.ConvertEA2TXT(FG_Panel.FG_PanelRepository, preConditionFG.Notes)
                        .SubItems.Add(lPreConditiondescription)
                    End With
                    j += 1
                End If

            Next i
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub

    ''' <summary>
    ''' Edits the constraint behind the first selected row. Nothing happens unless cell 0 holds the
    ''' ID of a UseCase element, and reading the selection throws when no row is selected. That
    ''' exception is caught and reported below.
    ''' </summary>
    Overloads Sub ListViewDoubleClickEvents(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            Dim selection As String
            Dim selectedSubItems As Object
            selectedSubItems = sender.Items(sender.selectedindices.item(0)).subitems
            selection = selectedSubItems.item(0).text

            If VelriNex.ItemChecks.validElementAndTypeinModel(FG_Panel.FG_PanelRepository, selection, "UseCase") = True Then

                Dim mycontainingElement As Element = FG_Panel.FG_PanelRepository.GetElementByID(selection)
                Dim item As Constraint
                ' The search runs over the panel element's constraints, while the dialog is given
                ' the element fetched by the row's ID.
                For Each item In myPanel.Element.Constraints
                    If item.Type = "Pre-condition" Then
                        ' Cell 2 holds the constraint name written by populatelv.
                        If item.Name = selectedSubItems.item(2).text Then
                            Dim modifyPreConditionFG As New frmConstraint("Pre-condition", FG_Panel.FG_PanelRepository, mycontainingElement, item)
                            modifyPreConditionFG.btUpdate.Text = "Update"
                            modifyPreConditionFG.Text = " Edit Pre-condition"
                            modifyPreConditionFG.RtbEditor.rtb.Rtf = VelriNex.TypeConversions.ConvertEA2RTF(FG_Panel.FG_PanelRepository, item.Notes)
                            modifyPreConditionFG.tbName.Text = item.Name
                            modifyPreConditionFG.tbName.ReadOnly = False
                            Dim modifyres As DialogResult = modifyPreConditionFG.ShowDialog 'Zodat de instantie van de form niet vernietigd is en de gebruiker nog eventuele gegevens kan bekijken
                            If modifyres = System.Windows.Forms.DialogResult.OK Then
                                ' populatelv reloads the element's constraints itself before
                                ' refilling, so the edit saved by the dialog shows up.
                                Call populatelv()

                                If TypeOf sender.Parent Is FG_Panel Then
                                    Dim elementFG_Panel As FG_Panel = sender.parent
                                    If Not elementFG_Panel Is Nothing Then
                                        elementFG_Panel.RefreshPanel(False)
                                    End If
                                End If
                            End If
                            ' The dialog is created with New rather than in a Using block, so it
                            ' is disposed here by hand after it closes.
                            modifyPreConditionFG.Dispose()
                            ' Only the first pre-condition with the matching name is edited, even
                            ' if others share that name.
                            Exit For
                        End If
                    End If

                Next
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
End Class
