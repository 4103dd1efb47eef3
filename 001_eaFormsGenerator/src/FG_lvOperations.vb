' Lists the operations of the panel's current model element in a list view and opens an edit
' dialog for one on double-click. The constructor sets the columns, fills the list through
' populatelv and then attaches the double-click handler. refreshControl refills the same list, and
' UpdateElement has nothing to write back. Each row keeps the method ID in its first cell, which
' the handler reads back to find the operation; after an OK result the list and the parent panel
' are redrawn.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports EA
Imports PririLia
Imports VelriNex

Class FG_lvOperations
    Inherits FG_ListView
    Implements I_FG_Control

    Private ColumnName() As String = {"Name", "Description"}
    ''' <summary>
    ''' The second width is written as 100 minus the first, so the two widths always total 100.
    ''' </summary>
    Private ColumnWidths() As Integer = {40, (100 - 40)}
    'Property Name Control Interface
    Private Property MyName() As String Implements I_FG_Control.Name
    'Method dispose Control Interface
    Friend Overloads Sub dispose() Implements I_FG_Control.dispose
        MyBase.dispose()
    End Sub
    '------------------------------------------------------
    'FG_lvOperations class constructor
    '------------------------------------------------------
    Public Sub New(ByRef pPanel As FG_Panel,
                   ByVal pCD As eaFormsLibrary.ControlDefinition,
                   ByVal pToolTip As ToolTip)
        'call mybase New which loads any controls in the control definition
        MyBase.New(pPanel, pCD, pToolTip)
        Try
            Name = pCD.Name
            ColumnSettings = New ColumnSettings(ColumnName, ColumnWidths)
            initListView(0, 0)
            ' The list is filled before the double-click handler is attached, so rows exist before
            ' any click can be handled.
            populatelv()
            AddHandler DoubleClick, AddressOf ListViewDoubleClickEvents

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)

        End Try
    End Sub
    '------------------------------------------------------
    'FG_lvOperations class update method for changes made
    '------------------------------------------------------
    Friend Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Try
            ' Edits are saved through the operation dialog, so there is nothing to write back here
            ' and the method always reports success.
            Return True

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)

        End Try
        Return False
    End Function
    '------------------------------------------------------
    'FG_lvOperations class method for displaying the control
    'No need to read any values from the element, just display according to the metatype
    '------------------------------------------------------
    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl
        Try
            'Refresh the list view statuses only
            populatelv()

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)

        End Try
    End Sub

    Private Sub populatelv()
        Try
            Dim op As Method
            Dim itm As ListViewItem
            Dim counter As Integer = 1
            ' The list is cleared first, so each call from the constructor, refreshControl or the
            ' double-click handler rebuilds it without duplicate rows.
            Items.Clear()
            myPanel.Element.Methods.Refresh()
            Dim numops As Integer = myPanel.Element.Methods.Count
            myPanel.Element.Update()
            myPanel.Element.Methods.Refresh()

            ' With no operations, the list is left empty after the clear.
            If numops < 1 Then
                Return
            End If
            For i As Integer = 0 To numops - 1
                op = CType(myPanel.Element.Methods.GetAt(CShort(i)), Method)
                ' The row text must stay the numeric method ID, because ListViewDoubleClickEvents
                ' turns cell 0 back into an ID with CInt. The type label, name and converted notes
                ' follow as sub-items.
                itm = Items.Add(op.MethodID.ToString)
                itm.SubItems.Add("Operation")
                itm.SubItems.Add(op.Name)
                'Operation notes
                itm.SubItems.Add(TypeConversions.ConvertEA2TXT(FG_Panel.FG_PanelRepository, op.Notes))
                counter += 1
            Next
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try

    End Sub

    Public Sub ListViewDoubleClickEvents(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim columnsting As String
            ' Sender is late-bound and only the first selected row is used. With no selection,
            ' item(0) throws, and the Catch below logs the error.
            columnsting = sender.Items(sender.selectedindices.item(0)).subitems.item(0).text
            ' The ID is checked as an operation in the repository before GetMethodByID runs.
            If ItemChecks.ValidSubElementInModel(FG_Panel.FG_PanelRepository, CInt(columnsting), "Operation") Then
                Dim eaOp = FG_Panel.FG_PanelRepository.GetMethodByID(CInt(columnsting))
                ' Using disposes the dialog whether or not it returns OK.
                Using frmOp As New frmOperation(eaOp, FG_Panel.FG_PanelRepository, myPanel.Element, "eaForms edit operation")
                If frmOp.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim parent = FG_Panel.FG_PanelRepository.GetElementByID(eaOp.ParentID)
                    myPanel.Element.Methods.Refresh()
                    populatelv()
                    ' The TypeOf test guards the DirectCast, so a sender that is not hosted
                    ' directly on an FG_Panel only gets its own list refreshed.
                    If TypeOf sender.Parent Is FG_Panel Then
                        Dim parentPanel As FG_Panel = DirectCast(sender.parent, FG_Panel)
                        If Not parentPanel Is Nothing Then
                            parentPanel.RefreshPanel(False)
                        End If
                    End If
                End If
                End Using
            End If


        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try

    End Sub
End Class
