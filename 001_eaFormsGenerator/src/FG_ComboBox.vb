' Binds a drop-down list to one field of the panel's item. The constructor fills the list from
' ComboListSource, applies standard settings, and selects the stored value or the definition's
' default. On a locked panel the list is cut down to the current selection alone. Changing the
' selection saves through UpdateElement, unless the panel is locked, SaveOnChange is off or the
' panel is refreshing. Text changes widen the control to fit its longest item when autosize is
' requested. UpdateElement refuses to save an empty selection on a mandatory field.
Imports PririLia.VELVIVANLogForm
Imports eaFormsLibrary
Imports VelriNex
Friend Class FG_ComboBox

    Inherits System.Windows.Forms.ComboBox

    Implements I_FG_Control

    ''' <summary>
    ''' Copied from the definition's Mandatory setting; UpdateElement uses it to reject an empty
    ''' selection.
    ''' </summary>
    Public ManFlag As Boolean = False


    Friend Const cbSimple As String = "Simple"
    Friend Const cbDropDown As String = "DropDown"
    Friend Const cbDropDownList As String = "DropDownList"

    Private myPanel As FG_Panel = Nothing
    Private refreshingComboFlag As Boolean = False

    Public Property Selected As Boolean = False

    Public Property myCD As eaFormsLibrary.ControlDefinition

    Public Property myAutosize As Boolean = False

    Public Shadows Property Name As String Implements I_FG_Control.Name

    Friend Sub dispose() Implements I_FG_Control.dispose
        MyBase.Dispose()
    End Sub

    Public Sub New(ByRef pPanel As FG_Panel, ByVal pCD As eaFormsLibrary.ControlDefinition, ByRef pToolTip As System.Windows.Forms.ToolTip)
        MyBase.New()
        Try
            myPanel = pPanel
            Me.Name = pCD.Name
            MyBase.Name = pCD.Name
            myCD = pCD

            Me.AutoSize = myCD.Autosize
            myAutosize = myCD.Autosize
            'populate drop downs and list boxes with static items
            Items.Clear()
            ' The item list is rebuilt from the definition's ComboListSource string, after the
            ' existing items are cleared.
            For Each l In TypeConversions.ConvertStereotypesInStringToArrayList(myCD.ComboListSource)
                Items.Add(l)
            Next

            setStandard(Me, pCD)

            Me.Text = "To remove"
            Me.Sorted = myCD.ComboListSorted

            ' Selection happens after the items are loaded, so the stored value can be matched
            ' against the list.
            Me.SelectedItem = EAItemContent.getEAItemValue(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.Value)
            ' When the stored value gives no selection, the definition's default is used instead.
            If Me.SelectedItem = "" Then Me.SelectedItem = myCD.DefaultValue

            ManFlag = myCD.Mandatory
            ' The style is always forced to DropDownList, so the user can only pick listed items
            ' and cannot type a value.
            Me.DropDownStyle = ComboBoxStyle.DropDownList
            Me.Size = CheckMinSize(Me.Size)
            ' On a locked panel the list is reduced to the current value alone, so no other value
            ' can be chosen.
            If myPanel.LockedItem Then
                Dim tempSelectedItem As String = Me.SelectedItem
                Me.Items.Clear()
                Me.Items.Add(tempSelectedItem)
                Me.SelectedItem = tempSelectedItem
            End If
            If Not pToolTip Is Nothing Then pToolTip.SetToolTip(Me, pCD.ToolTip)
        Catch ex As Exception
            reportException("New Combobox Control exception", ex.ToString)
        End Try
    End Sub


    Public Sub New()
        MyBase.New()
        Me.Name = MyBase.Name
    End Sub

    Private Sub FG_ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged
        Try
            ' Saving happens only for unlocked, save-on-change controls outside a panel refresh.
            If myPanel.LockedItem Or Not myCD.SaveOnChange Or myPanel.RefreshingPanelFlag Then Exit Sub
            UpdateElement()
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub


    Private Sub FG_ComboBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        Try
            If myPanel.LockedItem Then Exit Sub
            'not sure why Autosize (the builtin option on the control doesn't work so implementing here.
            If Not myAutosize Then Exit Sub
            'Autosize section to here.

            Dim measureSize = New SizeF
            Dim ctrlFont As Font = Me.Font
            Dim maxSize = 0
            Dim ctrlText = ""
            ' The longest item is found by character count. For example, items "A", "Medium" and
            ' "Longer item" give "Longer item". On a tie the first item found is kept.
            For Each l As String In Me.Items
                If Len(l) > maxSize Then
                    maxSize = Len(l)
                    ctrlText = l
                End If
            Next
            ' An empty list, or one whose items are all empty strings, leaves the size unchanged.
            If ctrlText <> "" Then
                Using g As Graphics = Me.CreateGraphics
                    measureSize = g.MeasureString(ctrlText, ctrlFont)
                End Using
                Dim recwidth As Integer = CInt(Math.Round(CDbl(measureSize.Width), 0))
                ' Width and height only ever grow to fit the measured text; they are never
                ' reduced.
                If recwidth > Me.Width Then Me.Width = recwidth
                Dim recHeight As Integer = CInt(Math.Round(CDbl(measureSize.Height), 0))
                If recHeight > Me.Height Then Me.Height = recHeight
            End If
        Catch ex As Exception
            reportException("FG FG_ComboBox_TextChanged  exception", ex.ToString)
        End Try
    End Sub

    Public Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Try
            If myPanel.LockedItem Then Return True
            'otherwise if disabled the control then the subsequent access fails
            If Not Me.Enabled Then Return True

            ' A mandatory field with no selection returns False without saving, which signals to
            ' the caller that validation failed.
            If ManFlag And Me.SelectedItem = "" Then Return False

            ' On a successful save the element or connector is fetched again by ID and stored back
            ' into both the panel and its item.
            If EAItemContent.SaveEAItem(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.Value, CStr(Me.SelectedItem), False) Then
                Select Case myPanel.EAItem.EAFType
                    Case EAFFormType.etElement : myPanel.Element = FG_Panel.FG_PanelRepository.GetElementByID(myPanel.Element.ElementID) : myPanel.EAItem.EAFObject = myPanel.Element
                        myPanel.Element.Refresh()

                    Case EAFFormType.etConnector : myPanel.Connector = FG_Panel.FG_PanelRepository.GetConnectorByID(myPanel.Connector.ConnectorID) : myPanel.EAItem.EAFObject = myPanel.Connector

                End Select
                Return True
            End If
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try

        Return False
    End Function


    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl

        Try
            'For Combos the refresh occurs earlier in the procedure to ensure the items are there
            'before the assignment to selectItem
            Me.SelectedItem = EAItemContent.getEAItemValue(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.Value)
            If Me.SelectedItem = "" Then Me.SelectedItem = myCD.DefaultValue

            ' The same cut-down to a single item as in the constructor; the full list is not
            ' reloaded here.
            If myPanel.LockedItem Then
                Dim tempSelectedItem As String = Me.SelectedItem
                Me.Items.Clear()
                Me.Items.Add(tempSelectedItem)
                Me.SelectedItem = tempSelectedItem
            End If
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try

    End Sub


End Class
