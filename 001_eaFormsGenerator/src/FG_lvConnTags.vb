' A list view on a form generator panel shows the tagged values of the panel's connector, one row
' per tag, and opens an edit dialog when a row is double-clicked. The constructor sets the
' columns, initialises the list and fills it from myPanel.Connector.TaggedValues, and
' refreshControl fills it again. A double-click takes the connector ID and tag name from the
' selected row and looks the tag up by that name. It then shows frmConnTaggedValue modally, and on
' OK refills the list and refreshes a parent FG_Panel.
Imports PririLia.VELVIVANLogForm

''' <summary>
''' a form generator list view control to list connector tagged values and allow invocation of GUI to edit them
''' </summary>
Friend Class FG_lvConnTags
    Inherits FG_ListView
    Implements I_FG_Control

    ''' <summary>
    ''' Header texts pair by index with the widths on the next line.
    ''' </summary>
    Dim ColumnName() As String = {"Name", "Tagged Value"}
    Dim ColumnWidths() As Integer = {40, 60}

    Private Property myName As String Implements I_FG_Control.Name
    Friend Overloads Sub dispose() Implements I_FG_Control.dispose
        MyBase.dispose()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="pPanel">The owning panel</param>
    ''' <param name="pCD">The control definition</param>
    ''' <param name="pToolTip">The tooltip used for the control</param>
    Public Sub New(ByRef pPanel As FG_Panel, ByVal pCD As eaFormsLibrary.ControlDefinition, ByVal pToolTip As ToolTip)
        MyBase.New(pPanel, pCD, pToolTip)

        Me.Name = pCD.Name
        Me.ColumnSettings = New ColumnSettings(ColumnName, ColumnWidths)
        initListView(0, 0)
        populatelv()

        AddHandler Me.DoubleClick, AddressOf ListViewDoubleClickEvents
    End Sub

    Private Sub populatelv()
        Try
            Dim lPosition As Integer = 1
            Items.Clear()

            Dim lcount As Integer = myPanel.Connector.TaggedValues.Count
            ' With no tags the list stays empty after the Clear above.
            If lcount < 1 Then Exit Sub

            For i As Integer = 0 To lcount - 1
                Dim ConnTagValue As EA.ConnectorTag = myPanel.Connector.TaggedValues.GetAt(i)
                ' Each row holds the connector ID as item text, then a fixed "TaggedValue" marker,
                ' the tag name and the tag value. So in the double-click handler subitem 0 is the
                ' ID and subitem 2 is the name.
                With Items.Add(CStr(myPanel.Connector.ConnectorID))
                    .SubItems.Add("TaggedValue")
                    .SubItems.Add(ConnTagValue.Name)
                    .SubItems.Add(ConnTagValue.Value)
                End With
                lPosition += 1
            Next

        Catch ex As Exception
            ' Errors are logged, not rethrown, so a failure can leave the list partly filled.
            reportException(ex.ToString, "")
        End Try

        Exit Sub
    End Sub

    ''' <summary>
    ''' Update connector
    ''' </summary>
    ''' <returns>True if successful</returns>
    ''' <remarks>Currently only handles Taggedvalues</remarks>
    Friend Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Try

            Return True
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
        Return False
    End Function

    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl
        Try
            populatelv()
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try

        Exit Sub
    End Sub
    ''' <summary>
    ''' Deal with the handling of a doubleclick in one of the taggedvalue rows
    ''' </summary>
    ''' <param name="sender">Calling ListView</param>
    Sub ListViewDoubleClickEvents(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Uses the first selected row. With no selection, item(0) throws and the Catch below
            ' logs it.
            Dim lSubItems As Object = sender.items(sender.selectedindices.item(0)).subitems
            Dim lConnectorText As String = lSubItems.item(0).text
            Dim lSubConnectorID As Integer = getSubConnectorID(lConnectorText)
            ' CDbl throws on non-numeric text, which also ends in the Catch. An ID of zero or less
            ' only logs a warning.
            If CDbl(lConnectorText) > 0 Then
                ' A mismatch only warns, and the lookup still uses the panel's own connector.
                If CDbl(lConnectorText) <> myPanel.Connector.ConnectorID Then
                    info("Miss match of Element in Tagged values", VELVIVANLogLevel.WARNING, "")
                End If
                Dim ls As String = lSubItems.item(2).text
                ' The lookup is by tag name. If it returns Nothing, nothing further happens.
                Dim lTag As EA.ConnectorTag = VelriNex.TaggedValueFunctions.getConnectorTaggedValue(FG_Panel.FG_PanelRepository, myPanel.Connector, ls)
                If Not (lTag Is Nothing) Then
                    Dim lTaggedvalue As New frmConnTaggedValue(FG_Panel.FG_PanelRepository, _
                                                               myPanel.Connector, _
                                                               lTag)
                    lTaggedvalue.BringToFront()
                    Dim lDResult As System.Windows.Forms.DialogResult = lTaggedvalue.ShowDialog
                    ' A form shown with ShowDialog is not disposed on close. The result is read
                    ' before Dispose, so it can still be checked afterwards.
                    lTaggedvalue.Dispose()
                    If lDResult = Windows.Forms.DialogResult.OK Then
                        Me.populatelv()
                        ' Only a parent FG_Panel is refreshed, and the False argument is passed to
                        ' RefreshPanel.
                        If TypeOf (sender.Parent) Is FG_Panel Then
                            Dim lPanel As FG_Panel = sender.parent
                            If Not (lPanel Is Nothing) Then lPanel.RefreshPanel(False)
                        End If
                    End If
                End If
            Else
                info("Tagged value list item selection - invalid element ID", VELVIVANLogLevel.WARNING, "")
            End If

        Catch ex As Exception
            reportException("Tagged Value list view item handling exception", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Strips an "E:" prefix and converts the rest, so "E:42" gives 42.
    ''' </summary>
    Private Shared Function getSubConnectorID(ByVal pSubConnectorID As String) As Integer
        Try
            If Strings.Left(pSubConnectorID, 2) = "E:" Then
                Return CInt(Strings.Right(pSubConnectorID, Len(pSubConnectorID) - 2))
            End If

        Catch ex As Exception
            reportException("Form Generator getSubConnectorID exception ", ex.ToString)
        End Try
        ' Reached when there is no "E:" prefix or the conversion fails. Nothing as an Integer is
        ' 0.
        Return Nothing
    End Function

End Class
