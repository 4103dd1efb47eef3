' A dialog that edits an EA actor element's name and notes and lists the use cases connected to
' it. The constructor copies the actor's name and notes into the controls and fills the use case
' list. Update writes both fields back to the element, tells the repository it changed and closes
' with OK. The column-sizing handlers do nothing until the list's columns have been built, which
' the initialised flag records.
Imports System.Windows.Forms
Imports EA
Imports VelriNex
Imports eaFormsLibrary

Public Class frmEditActors

    Private myActor As EA.Element
    Private myElement As EA.Element = Nothing
    Private myRepository As EA.Repository = Nothing
    Private initialised As Boolean = False

#Region "Create form"
    Friend Sub New(ByRef myLocalFormGeneratorRepository As EA.Repository, ByRef pActorElement As EA.Element, ByRef pCD As eaFormsLibrary.ControlDefinition)
        Try
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            RtbEditor.myCD = pCD

            myActor = pActorElement
            myRepository = myLocalFormGeneratorRepository

            tbName.Text = myActor.Name
            ' Notes are kept in EA's own format, so they are converted to RTF for the editor here
            ' and converted back in btUpdate_Click.
            RtbEditor.rtb.Rtf = TypeConversions.ConvertEA2RTF(myLocalFormGeneratorRepository, myActor.Notes)
            ListConnectedUseCases()


        Catch ex As Exception
            ' A failure here is only reported, so the form can still open with whatever was loaded
            ' before the error.
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub


#Region "lvUseCases" 'selection of Use Cases connected to this Actor

    Private Sub init_lvUseCases()
        Try
            lvUseCases.Columns.Clear()
            lvUseCases.Items.Clear()
            lvUseCases.Visible = True
            lvUseCases.View = View.Details
            lvUseCases.GridLines = True

            Dim temp As Integer = lvUseCases.Width
            ' The division gives a Double that is rounded back to Integer, so a 305-pixel list
            ' gives 30 and a Name column of 90.
            temp = (temp / 10)
            Dim CH As ColumnHeader

            CH = lvUseCases.Columns.Add("Name")
            CH.Width = temp * 3
            CH = lvUseCases.Columns.Add("Notes")
            CH = lvUseCases.Columns.Add("ID")
            ' Width 0 hides the ID column while still keeping the element ID that the double-click
            ' handler reads.
            CH.Width = temp * 3 * 0
            ' This is set only after all three columns exist, because sizeColumns indexes columns
            ' 0 to 2.
            initialised = True
            sizeColumns()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Edit Actor initialise use case list error ", ex.ToString)
        End Try
    End Sub

    Private Sub ListConnectedUseCases()
        '
        ' List any connected Use Cases
        '
        Try
            Dim row As Integer = 1
            init_lvUseCases()
            ' The collection is refreshed so that Count and GetAt reflect the connectors currently
            ' in the model.
            myActor.Connectors.Refresh()
            Dim ConnCount As Integer = myActor.Connectors.Count
            For i As Integer = 0 To ConnCount - 1
                Dim connector As EA.Connector = myActor.Connectors.GetAt(i)
                ' The use case is whichever end of the connector is not the actor; a connector
                ' from the actor to itself adds nothing. Only ends that validElementAndTypeinModel
                ' accepts as a "UseCase" are listed.
                If connector.ClientID <> myActor.ElementID Then
                    If VelriNex.ItemChecks.validElementAndTypeinModel(myRepository, connector.ClientID, "UseCase") Then
                        myElement = myRepository.GetElementByID(connector.ClientID)
                        Dim LVi As ListViewItem = lvUseCases.Items.Add(myElement.Name)
                        LVi.SubItems.Add(myElement.Notes)
                        LVi.SubItems.Add(myElement.ElementID)
                    End If
                Else
                    If connector.SupplierID <> myActor.ElementID Then
                        If VelriNex.ItemChecks.validElementAndTypeinModel(myRepository, connector.SupplierID, "UseCase") Then
                            myElement = myRepository.GetElementByID(connector.SupplierID)
                            Dim LVi As ListViewItem = lvUseCases.Items.Add(myElement.Name)
                            LVi.SubItems.Add(myElement.Notes)
                            LVi.SubItems.Add(myElement.ElementID)
                        End If
                    End If
                End If
                row += 1
            Next

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("List Actor connected Use Cases ", ex.ToString)
        End Try
    End Sub


#End Region 'lvUseCases

#End Region

    Private Sub btUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUpdate.Click
        Try
            myActor.Name = tbName.Text
            ' Fields are set before Update() persists them, and AdviseElementChange follows so
            ' that EA refreshes its views of the element.
            myActor.Notes = VelriNex.TypeConversions.convertRTF2EA(myRepository, RtbEditor.rtb.Rtf)
            myActor.Update()
            myRepository.AdviseElementChange(myActor.ElementID)
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Edit Actor Update error ", ex.ToString)
            ' On any failure the dialog still closes, but it reports Cancel so the caller knows
            ' the edit was not saved.
            Me.DialogResult = DialogResult.Cancel
        End Try
        Me.Close()
    End Sub

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        ' Closes without writing anything back to the element.
        Me.Close()
    End Sub


    Private Sub lvUseCases_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvUseCases.DoubleClick
        Dim itemX As String
        ' The ID is taken from hidden column 2 of the first selected row, which
        ' ListConnectedUseCases filled with the element ID.
        itemX = sender.Items(sender.selectedindices.item(0)).subitems.item(2).text
        If VelriNex.ItemChecks.validElementAndTypeinModel(myRepository, CInt(itemX), "UseCase") Then
            Dim myEA As EA.Element = myRepository.GetElementByID(CInt(itemX))
        Else
            MsgBox("Not a valid Use Case in this model")
        End If
    End Sub

    Private Sub lvUseCases_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvUseCases.MouseUp
        sizeColumns()
    End Sub
    Private Sub lvUseCases_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvUseCases.Resize
        sizeColumns()
    End Sub

    Private Sub sizeColumns()
        Try
            ' Resize can fire while the designer builds the form, before any column exists, so
            ' sizing waits for init_lvUseCases.
            If initialised = False Then Exit Sub
            Dim columns As Integer = lvUseCases.Columns.Count
            Dim c0 As Integer = lvUseCases.Columns.Item(0).Width
            lvUseCases.Columns.Item(2).Width = 0
            ' The Notes column takes whatever width Name leaves, so a 400-pixel list with a
            ' 120-pixel Name column gives Notes 280.
            lvUseCases.Columns.Item(1).Width = lvUseCases.Width - c0
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

End Class
