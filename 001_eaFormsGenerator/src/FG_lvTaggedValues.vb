' Shows the tagged values of the panel's current element and opens an editing dialog when a row is
' double-clicked. Each row holds the element ID, the fixed text TaggedValue, the tag name and its
' value. populatelv rereads the element's TaggedValues collection on every fill, and both
' refreshControl and a confirmed edit call it again. After an edit closed with OK, the parent
' panel is also refreshed.
Imports EA
Imports System.Collections.Generic
Imports VelriNex.SQLFunctions
Imports VelriNex

Class FG_lvTaggedValues
    Inherits FG_ListView
    Implements I_FG_Control

    ''' <summary>
    ''' Column headers and widths passed to ColumnSettings, paired by index.
    ''' </summary>
    Dim ColumnName() As String = {"Name", "Tagged Value"}
    Dim ColumnWidths() As Integer = {40, 60}

    Private Property myName As String Implements I_FG_Control.Name

    Friend Overloads Sub dispose() Implements I_FG_Control.dispose
        MyBase.dispose()
    End Sub

    Public Sub New(ByRef pPanel As FG_Panel, ByVal pCD As eaFormsLibrary.ControlDefinition, ByVal pToolTip As System.Windows.Forms.ToolTip)
        MyBase.New(pPanel, pCD, pToolTip)
        Me.Name = pCD.Name
        Me.ColumnSettings = New eaFormsGenerator.ColumnSettings(ColumnName, ColumnWidths)
        ' Unlike the SQL list, setup here has no Try block, so an exception from the base
        ' constructor or column setup reaches the code creating the control.
        Me.initListView(0, 0)
        Me.populatelv()
        AddHandler Me.DoubleClick, AddressOf ListViewDoubleClickEvents
    End Sub

    Private Sub populatelv()
        Try
            Dim listViewLength As Integer
            Dim itemPosition As Integer = 1
            Dim subItem As System.Windows.Forms.ListViewItem
            Me.Items.Clear()
            ' Refresh reloads the collection from the repository, so values changed in the tagged
            ' value dialog or elsewhere appear in the rebuilt list.
            myPanel.Element.TaggedValues.Refresh()
            listViewLength = myPanel.Element.TaggedValues.Count

            If listViewLength < 1 Then
                Exit Sub ' no tagged values
            End If

            For counter As Integer = 0 To listViewLength - 1
                Dim tgv As EA.TaggedValue = myPanel.Element.TaggedValues.GetAt(counter)
                ' Every row carries the same element ID in its first cell; the double-click
                ' handler compares it with the panel's element before editing.
                subItem = Me.Items.Add(myPanel.Element.ElementID)
                subItem.SubItems.Add("TaggedValue")
                subItem.SubItems.Add(tgv.Name)
                subItem.SubItems.Add(tgv.Value)
                itemPosition += 1
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Edits are saved by the tagged value dialog, not here, and the method always returns True.
    ''' </summary>
    Friend Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Try
            Return True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return False
    End Function

    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl
        Try
            Me.populatelv()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Expects column 0 to hold the element ID and column 2 the tagged value name, as written by
    ''' populatelv. A positive ID that differs from the panel's element is only logged at debug
    ''' level, and the tagged value is still looked up by name on myPanel.Element. If the dialog
    ''' closes with OK, the list is rebuilt and the parent panel is refreshed.
    ''' </summary>
    Sub ListViewDoubleClickEvents(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim selectedSubItems As Object = sender.Items(sender.selectedindices.item(0)).subitems
            Dim tmpStr1 As String = selectedSubItems.item(0).text
            Dim tmpID As Integer = getSubElementID1(tmpStr1)
            ' CDbl throws on a non-numeric first cell, and the Catch then reports it; an ID of
            ' zero or below takes the Else branch and is only logged.
            If CDbl(tmpStr1) > 0 Then
                If CDbl(tmpStr1) <> myPanel.Element.ElementID Then
                    PririLia.VELVIVANLogForm.info("Miss match of Element in Tagged values", PririLia.VELVIVANLogForm.VELVIVANLogLevel.eaDebug, "")
                End If
                Dim tmpString As String = selectedSubItems.item(2).text
                Dim tmpTGValue As EA.TaggedValue = VelriNex.TaggedValueFunctions.getElementTaggedValue(FG_Panel.FG_PanelRepository, myPanel.Element, tmpString)
                If Not tmpTGValue Is Nothing Then
                    Dim f As frmTaggedValue = New frmTaggedValue(FG_Panel.FG_PanelRepository, myPanel.Element, tmpTGValue)
                    f.BringToFront()
                    Dim r As System.Windows.Forms.DialogResult = f.ShowDialog
                    f.Dispose()
                    If r = Windows.Forms.DialogResult.OK Then
                        Me.populatelv()
                        ' The parent's type is checked before the cast, so a list hosted outside
                        ' an FG_Panel just skips the panel refresh.
                        If TypeOf (sender.Parent) Is FG_Panel Then
                            Dim pPanel As FG_Panel = CType(sender.parent, FG_Panel)
                            If Not pPanel Is Nothing Then
                                pPanel.RefreshPanel(False)
                            End If
                        End If ' TypeOf(sender.parent) Is FG_Panel
                    End If
                End If
            Else
                PririLia.VELVIVANLogForm.info("Tagged value list item selection - invalid element ID", PririLia.VELVIVANLogForm.VELVIVANLogLevel.eaDebug, "")
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Tagged Value list view item handling exception", ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the integer after an 'E:' prefix, e.g. 'E:42' gives 42. A string without that prefix
    ''' gives 0, and so does one whose remainder is not an integer, after the conversion exception
    ''' is reported.
    ''' </summary>
    Private Shared Function getSubElementID1(ByVal pSubElementID As String) As Integer
        Try
            If Strings.Left(pSubElementID, 2) = "E:" Then
                Return CInt(Strings.Right(pSubElementID, Len(pSubElementID) - 2))
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Form Generator getSubElementID exception ", ex.ToString())
        End Try
        Return 0
    End Function
End Class
