' Shows the Post-condition constraints of the panel's element in a list view and lets the user
' edit one by double-clicking its row. The constructor sets up the columns, fills the list through
' populatelv and wires the double-click handler, and refreshControl refills the list on demand.
' populatelv puts the element ID in each row's first cell and the constraint name in its third.
' The double-click handler reads those two cells back to find the constraint again, so both
' methods must keep the same cell layout.
Imports EA
Imports PririLia
Imports VelriNex
Imports eaFormsLibrary

Class FG_lvPostConditions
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
            ' The handler is attached only after the first fill, so double-clicks always act on
            ' rows built by populatelv.
            AddHandler MyBase.DoubleClick, AddressOf ListViewDoubleClickEvents

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub

    ''' <summary>
    ''' Constraints are changed through the dialog opened on double-click, so this method has
    ''' nothing to write back and reports success.
    ''' </summary>
    Friend Overloads Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Try
            Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return False
    End Function

    Friend Overloads Sub refreshControl() Implements I_FG_Control.RefreshControl
        Try
            Call Me.populatelv()
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    Friend Overloads Sub dispose() Implements I_FG_Control.dispose
        MyBase.dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds every row from the element's current constraints, keeping only those whose Type is
    ''' exactly "Post-condition". For example, a post-condition named Saved on element 42 gives the
    ''' cells 42, PostCondition, Saved and its notes as plain text.
    ''' </summary>
    Private Sub populatelv()
        Try
            Dim lPostDescription As String
            Dim j As Integer = 1
            Dim CCount As Integer

            Items.Clear()

            ' The element is saved and its Constraints collection reloaded before counting, so
            ' constraints added or changed elsewhere appear in the list.
            myPanel.Element.Update()
            myPanel.Element.Constraints.Refresh()
            CCount = myPanel.Element.Constraints.Count

            ' With no constraints at all, the list stays empty after the Clear above.
            If CCount < 1 Then
                Exit Sub
            End If
            Dim i As Integer
            For i = 0 To CCount - 1
                Dim postConditionFG As EA.Constraint
                postConditionFG = myPanel.Element.Constraints.GetAt(i)
                If postConditionFG.Type = "Post-condition" Then
                    ' Items.Add makes the ID the row text, which is cell 0, so the added subitems
                    ' become cells 1 to 3.
                    With Items.Add(myPanel.Element.ElementID.ToString)
                        .SubItems.Add("PostCondition")
                        .SubItems.Add(postConditionFG.Name)
                        lPostDescription = VelriNex.TypeConversions.ConvertEA2TXT(FG_Panel.FG_PanelRepository, postConditionFG.Notes)
                        .SubItems.Add(lPostDescription)
                    End With
                    j += 1
                End If

            Next i
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub
    ''' <summary>
    ''' Opens the edit dialog for the first selected row, but only when its first cell holds the ID
    ''' of a UseCase element. With no row selected, reading the selected index throws and the
    ''' exception is reported through the log form.
    ''' </summary>
    Overloads Sub ListViewDoubleClickEvents(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            Dim selection As String
            Dim selectedSubItems As Object
            ' sender is late bound, so Items, selectedindices and subitems are resolved at run
            ' time.
            selectedSubItems = sender.Items(sender.selectedindices.item(0)).subitems
            selection = selectedSubItems.item(0).text
            If VelriNex.ItemChecks.validElementAndTypeinModel(FG_Panel.FG_PanelRepository, selection, "UseCase") = True Then
                Dim mycontainingElement As EA.Element = FG_Panel.FG_PanelRepository.GetElementByID(selection)
                Dim j As Integer
                Dim CCount As Integer

                CCount = myPanel.Element.Constraints.Count

                If CCount < 1 Then
                    Exit Sub
                End If
                For j = 0 To CCount - 1
                    Dim postConditionFG As EA.Constraint
                    postConditionFG = myPanel.Element.Constraints.GetAt(j)
                    If postConditionFG.Type = "Post-condition" Then
                        ' Cell 2 holds the constraint name written by populatelv.
                        If postConditionFG.Name = selectedSubItems.item(2).text Then
                            Using modifyPostConditionFG As New frmConstraint("Post-condition", FG_Panel.FG_PanelRepository, mycontainingElement, postConditionFG)
                            modifyPostConditionFG.btUpdate.Text = "Update"
                            modifyPostConditionFG.Text = " Edit post-condition"
                            modifyPostConditionFG.RtbEditor.rtb.Rtf = VelriNex.TypeConversions.ConvertEA2RTF(FG_Panel.FG_PanelRepository, postConditionFG.Notes)
                            modifyPostConditionFG.tbName.Text = postConditionFG.Name
                            modifyPostConditionFG.tbName.ReadOnly = False
                            Dim modifyres As DialogResult = modifyPostConditionFG.ShowDialog
                            ' Only on OK are the constraints reloaded and the list and containing
                            ' panel refreshed. Cancelling leaves the view unchanged.
                            If modifyres = System.Windows.Forms.DialogResult.OK Then
                                mycontainingElement.Constraints.Refresh()
                                Call populatelv()

                                If TypeOf sender.Parent Is FG_Panel Then
                                    Dim elementFG_Panel As FG_Panel = sender.parent
                                    If Not elementFG_Panel Is Nothing Then
                                        elementFG_Panel.RefreshPanel(False)
                                    End If
                                End If
                            End If
                            End Using

                            ' Stops at the first matching name, so when several post-conditions
                            ' share a name, only the first can be edited from the list.
                            Exit For
                        End If
                    End If
                Next j
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
End Class
