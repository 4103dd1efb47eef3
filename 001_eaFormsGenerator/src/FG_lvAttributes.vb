' Lists the attributes of the panel's element in a list view and lets the user edit one by
' double-clicking its row. Construction sets the columns, prepares the list and fills it through
' populatelv, which refreshControl and an accepted edit also call. The first column of each row
' stores the attribute ID. The double-click handler uses that ID to look up the attribute and open
' FORMGEN.frmAttribute.
Imports eaFormsLibrary
Imports eaFormsLibrary.Base
Imports System.Windows.Forms
Imports EA
Imports VelriNex
Imports PririLia

Friend Class FG_lvAttributes
    Inherits FG_ListView
    Implements I_FG_Control
    Private Property myName As String Implements I_FG_Control.Name

    Friend Sub dispose() Implements I_FG_Control.dispose
        MyBase.dispose()
    End Sub
    Private ColumnName() As String
    Private ColumnWidths() As Integer
    Sub New(ByRef pPanel As FG_Panel, _
                ByVal pCD As ControlDefinition, ByVal pToolTip As ToolTip)
        MyBase.New(pPanel, pCD, pToolTip)

        ' Two column names with widths 40 and 60 go to ColumnSettings. Setup errors are logged and
        ' the constructor still returns.
        ColumnName = New String() {"Name", "Description"}
        ColumnWidths = New Integer() {40, 60}
        Try
            Me.Name = pCD.Name
            ColumnSettings = New ColumnSettings(ColumnName, ColumnWidths)
            initListView(0, 0)
            populatelv()
            AddHandler DoubleClick, AddressOf ListViewDoubleClickEvents
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' The list only displays attributes, so this reports success without writing anything.
    ''' </summary>
    Friend Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Try
            Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return False
    End Function
    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl
        Try
            populatelv()
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    Private Sub populatelv()
        Try

            Dim myAttributeCount As Integer
            Dim rowNumber As Integer = 1

            Me.Items.Clear()
            myPanel.Element.Attributes.Refresh()
            ' The count is read after the first refresh and used as the loop bound. The element is
            ' then updated and its attributes refreshed again before they are read by index.
            myAttributeCount = myPanel.Element.Attributes.Count
            myPanel.Element.Update()
            myPanel.Element.Attributes.Refresh()


            ' With no attributes, the list is left empty after the clear.
            If myAttributeCount < 1 Then
                Exit Sub
            End If
            For ii As Integer = 0 To myAttributeCount - 1
                Dim myAttr As EA.Attribute = myPanel.Element.Attributes.GetAt(ii)

                ' Row layout is the attribute ID as text, the literal "Attribute", the name, and
                ' the notes converted by ConvertEA2TXT.
                Dim anActor As ListViewItem = Me.Items.Add(myAttr.AttributeID.ToString)
                anActor.SubItems.Add("Attribute")
                anActor.SubItems.Add(myAttr.Name)
                anActor.SubItems.Add(TypeConversions.ConvertEA2TXT(FG_Panel.FG_PanelRepository, myAttr.Notes))
                rowNumber += 1 'increment the number

            Next
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub
    Public Sub ListViewDoubleClickEvents(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim elementid As Object
            Dim sElementid As String

            Dim myEA_Attribute As EA.Attribute
            ' Column 0 of the first selected row holds the attribute ID written by populatelv.
            elementid = sender.Items(sender.selectedindices.item(0)).subitems
            sElementid = elementid.item(0).text
            'if the item is an attribute the show that attribute
            If VelriNex.ItemChecks.ValidSubElementInModel(FG_Panel.FG_PanelRepository, sElementid, "Attribute") Then
                ' GetAttributeByID runs only after the ID is confirmed as an attribute in the
                ' repository; an unknown ID does nothing.
                myEA_Attribute = FG_Panel.FG_PanelRepository.GetAttributeByID(sElementid)
                ' The Using block disposes the edit form however the dialog ends.
                Using MyfrmAttribute As New FORMGEN.frmAttribute(myEA_Attribute, FG_Panel.FG_PanelRepository, myPanel.Element, "eaForms Edit Attribute")
                If MyfrmAttribute.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' On OK the attribute collection is refreshed before the list is rebuilt, and
                    ' then a parent FG_Panel is refreshed with False.
                    myPanel.Element.Attributes.Refresh()
                    populatelv()
                    Dim myelement As EA.Element 'EA ELEMENT
                    myelement = FG_Panel.FG_PanelRepository.GetElementByID(myEA_Attribute.ParentID)
                    If TypeOf sender.Parent Is FG_Panel Then
                        Dim parentPanel As FG_Panel = sender.parent
                        If Not parentPanel Is Nothing Then
                            parentPanel.RefreshPanel(False)
                        End If
                    End If
                End If
                End Using
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
End Class
