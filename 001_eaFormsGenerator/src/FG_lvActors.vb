' Shows, in a list view on a form panel, the Actor elements linked by a connector to the panel's
' element, and opens an actor editor on double-click. The constructor sets two column names,
' prepares the list and fills it. RefreshControl and an accepted edit both refill it through
' populatelv. populatelv gets a fresh dictionary from GetListOfConnectedActors, stores it on the
' panel as myListOfActors, and adds one row per entry with the element ID in the first column. The
' double-click handler reads that ID back from the selected row, so the ID column is what ties a
' row to its model element.
Imports eaFormsLibrary
Imports eaFormsLibrary.Base
Imports System.Windows.Forms
Imports EA
Imports VelriNex
Imports PririLia
Friend Class FG_lvActors
    Inherits FG_ListView
    Implements I_FG_Control
    Private ColumnName() As String
    Private ColumnWidths() As Integer
    Public Property Name As String Implements I_FG_Control.Name

    Public Sub RefreshControl() Implements I_FG_Control.RefreshControl
        Call populatelv()
    End Sub

    Public Sub dispose() Implements I_FG_Control.dispose
        MyBase.dispose()
    End Sub

    ''' <summary>
    ''' Nothing is written back to the model from this list, so the call always reports success.
    ''' </summary>
    Public Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Return True
    End Function
    Sub New(ByRef pPanel As FG_Panel, _
            ByVal pCD As ControlDefinition, ByVal pToolTip As ToolTip)
        MyBase.New(pPanel, pCD, pToolTip)

        ' Two column names with widths 40 and 60 are handed to ColumnSettings before initListView
        ' prepares the list.
        ColumnName = New String() {"Name", "Description"}
        ColumnWidths = New Integer() {40, 60}
        Try
            Name = pCD.Name
            ColumnSettings = New ColumnSettings(ColumnName, ColumnWidths)
            initListView(0, 0)
            populatelv()
            ' The handler is attached only after the first fill. Any exception in these steps is
            ' logged and the constructor still returns.
            AddHandler DoubleClick, AddressOf ListViewDoubleClickEvents
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub


    Public Sub populatelv()
        Try
            Dim intRowCount As Integer = 0
            Dim intRowNumber As Integer = 1

            Me.Items.Clear()
            ' Replaces the panel's actor dictionary each time the list is rebuilt, so code reading
            ' myPanel.myListOfActors sees the same set as the rows.
            myPanel.myListOfActors = GetListOfConnectedActors()
            If Not myPanel.myListOfActors Is Nothing Then

                For Each keyandcoll As KeyValuePair(Of Integer, VelriNex.ActorItems) In myPanel.myListOfActors
                    Dim ActorItem As VelriNex.ActorItems = keyandcoll.Value
                    Dim anActor As ListViewItem

                    ' Column 0 holds the element ID, which the double-click handler reads back. It
                    ' is followed by the literal "Actor", the name, and the notes converted by
                    ' ConvertEA2TXT from the element fetched again by ID.
                    anActor = Items.Add(ActorItem.ID)
                    anActor.SubItems.Add("Actor")
                    anActor.SubItems.Add(ActorItem.name)
                    anActor.SubItems.Add(TypeConversions.ConvertEA2TXT(FG_Panel.FG_PanelRepository, FG_Panel.FG_PanelRepository.GetElementByID(ActorItem.ID).Notes))
                    intRowNumber += 1
                Next
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub

    Public Sub ListViewDoubleClickEvents(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim elementid As Object
            Dim sElementid As String
            Dim myEA_Element As EA.Element
            Dim MyfrmActor As frmEditActors
            ' Takes the sub-items of the first selected row; the text of column 0 is the element
            ' ID written by populatelv.
            elementid = sender.Items(sender.selectedindices.item(0)).subitems
            sElementid = elementid.item(0).text
            ' The ID must resolve to an Actor in the repository before the edit form opens;
            ' otherwise a message is shown and nothing changes.
            If VelriNex.ItemChecks.validElementAndTypeinModel(FG_Panel.FG_PanelRepository, sElementid, "Actor") Then
                myEA_Element = FG_Panel.FG_PanelRepository.GetElementByID(sElementid)
                MyfrmActor = New frmEditActors(FG_Panel.FG_PanelRepository, myEA_Element, myCD)
                ' Only an OK result refills this list and asks a parent FG_Panel to refresh with
                ' False; a cancelled dialog leaves both untouched.
                If MyfrmActor.ShowDialog = Windows.Forms.DialogResult.OK Then
                    populatelv()
                    If TypeOf sender.Parent Is FG_Panel Then
                        Dim parentPanel As FG_Panel = sender.parent
                        If Not parentPanel Is Nothing Then
                            parentPanel.RefreshPanel(False)
                        End If
                    End If
                End If
                ' The form is disposed whether or not the edit was accepted.
                MyfrmActor.Dispose()
            Else
                MsgBox("Not a valid Actor")
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("ListViewDoubleClickEvents lvactors ", ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Collects the actors at the far end of each connector of the panel's element, keyed by
    ''' ElementID. If the client is not the panel element, the client is checked; otherwise the
    ''' supplier is checked. Example: with panel element 10, a connector from client 10 to supplier
    ''' 25 takes 25, one from client 25 to supplier 10 also takes 25, and one from 10 to 10 adds
    ''' nothing. Non-actors are skipped, and an actor reached by several connectors is added once.
    ''' </summary>
    Private Function GetListOfConnectedActors() As Dictionary(Of Integer, VelriNex.ActorItems)
        Dim DAListOfActors As Dictionary(Of Integer, VelriNex.ActorItems) = New Dictionary(Of Integer, VelriNex.ActorItems)
        '---- variables
        Dim mytotal As Integer
        Dim myEA_Element As EA.Element
        Dim rowNumber As Integer = 1
        Try

            DAListOfActors.Clear()
            ' The connector collection is refreshed so the count and the GetAt indices match the
            ' current model.
            myPanel.Element.Connectors.Refresh()
            mytotal = myPanel.Element.Connectors.Count
            Dim myconnector As EA.Connector

            For SUB_I_CNCTR As Integer = 0 To mytotal - 1
                myconnector = myPanel.Element.Connectors.GetAt(SUB_I_CNCTR)
                If Not myconnector.ClientID = myPanel.Element.ElementID Then
                    If VelriNex.ItemChecks.validElementAndTypeinModel(FG_Panel.FG_PanelRepository, myconnector.ClientID, "Actor") Then
                        myEA_Element = FG_Panel.FG_PanelRepository.GetElementByID(myconnector.ClientID)
                        If Not DAListOfActors.ContainsKey(myEA_Element.ElementID) Then
                            DAListOfActors.Add(myEA_Element.ElementID, New ActorItems(myEA_Element.Name, myEA_Element.ElementID))
                        End If
                    End If
                ElseIf Not myconnector.SupplierID = myPanel.Element.ElementID Then
                    If VelriNex.ItemChecks.validElementAndTypeinModel(FG_Panel.FG_PanelRepository, myconnector.SupplierID, "Actor") Then
                        myEA_Element = FG_Panel.FG_PanelRepository.GetElementByID(myconnector.SupplierID)
                        If Not DAListOfActors.ContainsKey(myEA_Element.ElementID) Then
                            DAListOfActors.Add(myEA_Element.ElementID, New ActorItems(myEA_Element.Name, myEA_Element.ElementID))
                        End If
                    End If
                End If
                rowNumber += 1 'increment the number
            Next

        Catch ex As Exception
            ' After an exception is logged, the entries gathered so far are still returned.
            VELVIVANLogForm.reportException(" Actor List Connected Actors", ex.ToString)
        End Try
        Return DAListOfActors
    End Function

End Class
