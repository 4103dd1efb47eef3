' Handles mouse-leave, double-click and hover events for the control held by RMCH, keeps control
' geometry inside the panel's client area, and builds the right-click menu for a control. That
' menu edits, copies, redraws or deletes the control, and adds align, space, size and undo
' commands when more than one control on the panel is selected. Selection is read from two places,
' each control's selected property and the shared selectedControls list, and both are checked
' before a control's colour is restored. Geometry changes are written to the control's myCD
' definition. controlsOutside uses ExceedsX/ExceedsY to find a selected control touching the
' 5-pixel margin, and LimitX/LimitY to clamp only the sender. ContextMenus sets myPanel from the
' control's parent, and the menu handlers and limit functions read that field.
Imports VelriNex
Imports eaFormsLibrary
Imports System.Drawing
Imports System.Windows.Forms
Imports PririLia.VELVIVANLogForm

Partial Public Class RMCH

    ''' <summary>
    ''' Captions for the menu items; in WinForms menus the ampersand makes the following letter the
    ''' keyboard access key.
    ''' </summary>
    Private Const smButton As String = "&Button"
    Private Const smCheckBox As String = "&CheckBox"
    Private Const smComboBox As String = "&ComboBox"
    Private Const smLabel As String = "&Label"
    Private Const smListView As String = "&List View"
    Private Const smRichTextBox As String = "&Rich Text Box"
    Private Const smTextBox As String = "&Text Box"
    Private Const smRelatedElement As String = "&Related Element"

    ''' <summary>
    ''' Captions for the align, space and size submenu entries built in ContextMenus. Many of them
    ''' share the same access letter, so the key cycles between those items rather than picking one.
    ''' </summary>
    Private Const smSpaceEvenlyHorizontally As String = "&Space Horizontally"
    Private Const smSpaceEvenlyVertically As String = "&Space Vertically"
    Private Const smAlignLeft As String = "&Align Left"
    Private Const smAlignRight As String = "&Align Right"
    Private Const smAlignTop As String = "&Align Top"
    Private Const smAlignBottom As String = "&Align Bottom"
    Private Const smAlignCentresVertically As String = "&Align Centres Vertically"
    Private Const smAlignCentresHorizontally As String = "&Align Centres Horizontally"
    Private Const smSizeWidth As String = "&Same width"
    Private Const smSizeHeight As String = "&Same height"
    Private Const smSizeHeightWidth As String = "&Same width & height"
    Private Const smUndoLast As String = "&Undo last"

    ''' <summary>
    ''' Restores a control's normal look when the pointer leaves it, unless a mouse button was
    ''' pressed on it. The CType throws InvalidCastException for a sender that is not an
    ''' I_FB_Control, and the first Catch logs it.
    ''' </summary>
    Protected Friend Sub mControl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ourRMCHControl.MouseLeave
        Try

            If isValidControlSender(sender) Then
                Dim c As I_FB_Control = CType(sender, I_FB_Control) 'cast
                If c Is Nothing Then
                    ' the context menu instance does not get picked up as a control
                    Return
                End If

                ' While a button is held the control is being dragged or resized, so leaving it
                ' must not reset the edge state or cursor.
                If Not ControlMouseDownFlag Then
                    ' Late-bound property read on the sender. A selected control keeps its edge
                    ' state and cursor so its resize handling stays in effect.
                    If Not sender.selected Then 'deal with sel controls seperately
                        currentEdgeDetected = EdgeEnum.None
                        c.Refresh()
                        c.Cursor = Cursors.Default
                    End If

                    ' The colour restore uses the shared list rather than the selected property.
                    ' The alpha is forced to 255, so a translucent stored colour is still shown
                    ' fully opaque.
                    If isInSelectedControls(c, selectedControls) = False AndAlso c.myCD IsNot Nothing Then
                        c.BackColor = Color.FromArgb(&HFF, setControlColor(sender.myCd.BackColor))
                        c.Refresh()
                    End If
                End If

                ' Cleared on every valid leave, whether or not a button was down, so the next
                ' leave from this control always restores its look.
                ControlMouseDownFlag = False

                ' A control without a definition gets no colour restore above, and is only logged
                ' here.
                If c.myCD Is Nothing Then
                    info("Mouse leave no Cd - sender = " & sender.name)
                End If

            End If
        Catch icast As InvalidCastException
            reportException(icast.ToString)
        Catch exp As Exception
            reportException(exp.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Passes the event straight to MouseDoubleClick so the same edit path can be called without a
    ''' WinForms event.
    ''' </summary>
    Protected Friend Sub mControl_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ourRMCHControl.MouseDoubleClick
        Try
            MouseDoubleClick(sender, e) ' pick up placeholder.MouseDoubleClick routine
        Catch exception As Exception
            reportException("RMC Control MouseDoubleClick- exception", exception.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the definition editor for the double-clicked control. Unlike menuItemEdit_Click, it
    ''' does not copy the control's current location and size into myCD first, so the dialog shows
    ''' whatever geometry was last stored.
    ''' </summary>
    Protected Friend Sub MouseDoubleClick(ByRef sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If isValidControlSender(sender) Then
                If sender.myCD IsNot Nothing Then
                    editCd(sender.myCD)
                End If
            End If
        Catch e2 As Exception
            reportException("RMC MouseDoubleClick- exception", e2.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Remembers the last control hovered, but only when isValidControlSenderSelected accepts the
    ''' sender; any other sender leaves the previous value in place.
    ''' </summary>
    Private Sub mControl_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ourRMCHControl.MouseHover
        Try
            If isValidControlSenderSelected(sender) Then
                lastControlHovered = CType(sender, System.Windows.Forms.Control)
            End If
        Catch E2 As Exception
            reportException("RMC Control MouseHover - exception", E2.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shared, so clearing the selection list affects every RMCH instance at once.
    ''' </summary>
    Friend Shared Sub resetSelectedControls()
        Try
            selectedControls.Clear()
        Catch exp As Exception
            reportException("reset shared exception " & exp.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Writes geometry into the control's definition only; the on-screen control's Location and
    ''' Size are left unchanged.
    ''' </summary>
    Private Sub updateSenderCDInformation(ByVal pSender As I_FB_Control, ByVal pX As Integer, ByVal pY As Integer, ByVal pW As Integer, ByVal pH As Integer)
        Try
            If isValidControlSender(pSender) Then
                If pSender IsNot Nothing Then
                    pSender.myCD.x = pX
                    pSender.myCD.y = pY
                    pSender.myCD.width = pW
                    pSender.myCD.height = pH
                End If
            End If
        Catch exc As Exception
            reportException("RMC updateSenderCD - exception", exc.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Clamps a control horizontally to the panel's client width with a 5-pixel margin on each
    ''' side, and may shrink the ByRef width. Example: client width 400, x 380, width 50: the width
    ''' fits under 390, the right limit is 395, and 380 + 50 = 430 exceeds it, so x becomes 345.
    ''' </summary>
    Private Function LimitX(ByVal pX As Integer, ByVal pFX1 As Integer, ByVal pFX2 As Integer, ByRef pW As Integer) As Integer
        Try
            Dim pPanelWidth As Integer = myPanel.ClientSize.Width
            If pX < 5 Then
                pX = 5
            End If

            ' A control wider than the client area less both margins is narrowed first, so the
            ' following right-edge shift can leave x at 5. Example: width 500 in a 400-pixel
            ' client becomes 390, and x becomes 395 - 390 = 5.
            If pW > pPanelWidth - 10 Then
                pW = pPanelWidth - 10
            End If

            Dim clX As Integer = pPanelWidth - 5
            If (pX + pW) > clX Then
                pX = clX - pW
                If pX < 5 Then
                    pW = clX - pX - 5
                End If
            End If
        Catch exc As Exception
            ' On an exception the partly adjusted x is still returned.
            reportException("RMC LimitX - exception", exc.ToString)
        End Try

        Return pX
    End Function
    ''' <summary>
    ''' Vertical counterpart of LimitX: keeps y and the ByRef height inside the panel's client
    ''' height with a 5-pixel margin. Example: client height 300, y 270, height 40 gives y = 295 -
    ''' 40 = 255.
    ''' </summary>
    Private Function LimitY(ByVal pY As Integer, ByVal pFY1 As Integer, ByVal pFY2 As Integer, ByRef pH As Integer) As Integer

        Try
            Dim pPanelHeight As Integer = myPanel.ClientSize.Height
            If pY < 5 Then
                pY = 5
            End If

            If pH > pPanelHeight - 10 Then
                pH = pPanelHeight - 10
            End If

            Dim clY As Integer = pPanelHeight - 5
            If (pY + pH) > clY Then
                pY = clY - pH
                If pY < 5 Then
                    pH = clY - pY - 5
                End If
            End If
            Return pY
        Catch exc As Exception
            reportException("RMC LimitY - exception", exc.ToString)
        End Try

        Return pY
    End Function
    ''' <summary>
    ''' Reports whether a control already touches the margin in the direction of horizontal
    ''' movement. It returns -1 for touching and 0 for clear, which the caller's If treats as True
    ''' and False. A zero delta takes the Else branch and is tested like a leftward move. Example:
    ''' client width 400, x 300, width 100, delta 3 gives 400 &gt;= 395, so -1.
    ''' </summary>
    Private Function ExceedsX(ByVal pX As Integer, ByVal pFX1 As Integer, ByVal pFX2 As Integer, ByRef pW As Integer, ByVal pDeltaX As Integer) As Integer
        Try
            Dim pPanelWidth As Integer = myPanel.ClientSize.Width
            If pDeltaX > 0 Then
                If pX + pW >= pPanelWidth - 5 Then
                    Return -1
                End If
            Else
                If pX <= 5 Then
                    Return -1
                End If
            End If
            Return 0
        Catch exc As Exception
            reportException("RMC ExceedsX - exception", exc.ToString)
        End Try

        ' An exception counts as exceeded, which stops the move in controlsOutside.
        Return -1
    End Function
    ''' <summary>
    ''' Boolean counterpart of ExceedsX for vertical movement. A positive delta checks the bottom
    ''' margin; zero or a negative delta checks the top. An exception also reports True.
    ''' </summary>
    Private Function ExceedsY(ByVal pY As Integer, ByVal pFY1 As Integer, ByVal pFY2 As Integer, ByRef pH As Integer, ByVal pDeltaY As Integer) As Boolean
        Try
            Dim pPanelHeight As Integer = myPanel.ClientSize.Height
            If pDeltaY > 0 Then
                If pY + pH >= pPanelHeight - 5 Then
                    Return True
                End If
            Else
                If pY <= 5 Then
                    Return True
                End If
            End If

            Return False
        Catch exc As Exception
            reportException("RMC ExceedsY - exception", exc.ToString)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns True if any selected control would cross the panel margin when moved by the deltas.
    ''' Only the control that raised the event is clamped back into range, through its myCD; the
    ''' other selected controls are flagged but not changed.
    ''' </summary>
    Private Function controlsOutside(ByVal pSender As I_FB_Control, ByVal pSelectedControls As ArrayList, ByVal pFormX1 As Integer, ByVal pFormX2 As Integer,
                                ByVal pFormY1 As Integer, ByVal pFormY2 As Integer, ByVal pDeltaX As Integer, ByVal pDeltaY As Integer) As Boolean

        Dim lOutsideDetectedFlag As Boolean = False  'check all the selected controls and detect if any are outside of the geometry
        Try
            If isValidControlSender(pSender) Then
                ' Refreshes the shared panel bounds in the parent's coordinates before each check.
                ' ContextMenus updates the same fields.
                PanelWinX1 = myPanel.Location.X
                PanelWinY1 = myPanel.Location.Y
                PanelWinX2 = PanelWinX1 + myPanel.Width
                PanelWinY2 = PanelWinY1 + myPanel.Height

                ' Every entry in the list is cast to I_FB_Control, so a list holding any other
                ' type raises an exception, which is logged, and the flag gathered so far is
                ' returned.
                For Each currentControl As I_FB_Control In pSelectedControls

                    Dim lExceededX As Integer = ExceedsX(currentControl.myCD.x, PanelWinX1, PanelWinX2, currentControl.myCD.width, pDeltaX)
                    If lExceededX Then
                        ' Controls are matched by window handle, so the clamp applies only to the
                        ' sender even when the list holds other controls.
                        If pSender.handle = currentControl.handle Then
                            currentControl.myCD.x = LimitX(currentControl.myCD.x, PanelWinX1, PanelWinX2, currentControl.myCD.width)
                        End If
                        lOutsideDetectedFlag = True
                    End If
                    Dim lExceededY As Boolean = ExceedsY(currentControl.myCD.y, PanelWinY1, PanelWinY2, currentControl.myCD.height, pDeltaY)
                    If lExceededY Then
                        If pSender.handle = currentControl.handle Then
                            currentControl.myCD.y = LimitY(currentControl.myCD.y, PanelWinY1, PanelWinY2, currentControl.myCD.height)
                        End If
                        lOutsideDetectedFlag = True
                    End If
                Next
                Return lOutsideDetectedFlag
            End If
        Catch exp As Exception
            reportException(" controlsOutside - exception" & exp.ToString)
        End Try

        Return lOutsideDetectedFlag

    End Function

    ''' <summary>
    ''' Membership is decided by window handle, not object identity. An exception, such as a null
    ''' pControl, is logged and reported as not selected.
    ''' </summary>
    Friend Function isInSelectedControls(ByVal pControl As I_FB_Control, ByVal pSelectedControls As ArrayList) As Boolean
        Try
            For Each currSelControl As I_FB_Control In pSelectedControls
                If currSelControl.handle = pControl.handle Then
                    Return True
                End If
            Next
        Catch exp As Exception
            reportException("isInSelectedControls exception - " & exp.ToString)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Paints four handleSize squares at the midpoints of the left, bottom, right and top edges. A
    ''' null brush falls back to red. The drawing uses CreateGraphics, so it is erased the next time
    ''' the control repaints.
    ''' </summary>
    Private Sub sethandles(ByVal c As I_FB_Control, ByVal color As Brush)
        Try
            ' this is a test routine which sets andles around the locate control - used fo resize
            If color Is Nothing Then
                color = Brushes.Red
            End If
            Using g As Graphics = c.CreateGraphics
                g.FillRectangle(color, 0, c.Height \ 2 - handleSize \ 2, handleSize, handleSize)
                g.FillRectangle(color, c.Width \ 2 - handleSize \ 2, c.Height - handleSize, handleSize, handleSize)
                g.FillRectangle(color, c.Width - handleSize, c.Height \ 2 - handleSize \ 2, handleSize, handleSize)
                g.FillRectangle(color, c.Width \ 2 - handleSize \ 2, 0, handleSize, handleSize)
            End Using
        Catch e As Exception
            reportException("RMC sethandles - exception", e.ToString)
        End Try
    End Sub
    Private Sub resethandles(ByVal c As I_FB_Control, ByVal color As Brush)
        Try
            Dim g As Graphics = c.CreateGraphics
            g.Dispose()
        Catch e As Exception
            reportException("RMC sethandles - exception", e.ToString)
        End Try
    End Sub

#Region "edit context menu"
    ''' <summary>
    ''' Builds a new context menu for the control on each call, attaches it to the control and shows
    ''' it at the stored mouseX/mouseY position relative to that control. Edit, Copy, Redraw and
    ''' Delete are always added.
    ''' </summary>
    Friend Sub ContextMenus(ByVal myControl As Control)
        Try
            Dim TheMenu As New ContextMenu
            myControl.ContextMenu = TheMenu

            Dim MnuItem5 As New MenuItem("&Edit Control")
            TheMenu.MenuItems.Add(MnuItem5)

            Dim MnuItem3 As New MenuItem("&Copy Control")
            TheMenu.MenuItems.Add(MnuItem3)

            Dim MnuItem4 As New MenuItem("&Redraw Control")
            TheMenu.MenuItems.Add(MnuItem4)


            Dim MnuItem2 As New MenuItem("&Delete Control")
            TheMenu.MenuItems.Add(MnuItem2)

            Dim MnuItemButton As New MenuItem(smButton)
            Dim MnuItemCheckBox As New MenuItem(smCheckBox)
            Dim MnuItemComboBox As New MenuItem(smComboBox)
            Dim MnuItemLabel As New MenuItem(smLabel)
            Dim MnuItemListView As New MenuItem(smListView)
            Dim MnuItemRelatedElementTextBox As New MenuItem(smRelatedElement)
            Dim MnuItemRichTextBox As New MenuItem(smRichTextBox)
            Dim MnuItemTextBox As New MenuItem(smTextBox)

            AddHandler MnuItem5.Click, AddressOf menuItemEdit_Click
            AddHandler MnuItem4.Click, AddressOf menuItemRedraw_Click
            AddHandler MnuItem2.Click, AddressOf menuItemDelete_Click
            AddHandler MnuItem3.Click, AddressOf menuItemCopy_Click

            Dim p As Object
            p = myControl.Parent
            ' A control with no parent still gets the basic menu. A parent that is not an FB_Panel
            ' returns before Show, leaving the new menu attached but not displayed.
            If p IsNot Nothing Then
                If TypeOf (p) Is FB_Panel Then
                    myPanel = CType(p, FB_Panel)
                Else
                    Return
                End If

                Dim numberOfSelectedControls As Integer = 0
                ' The panel's children are walked late-bound; the StatusStrip is skipped because
                ' it has no selected property. Every other child is assumed to have one.
                For Each c In p.Controls
                    If TypeOf (c) Is System.Windows.Forms.StatusStrip Then 'Exclusion of status strip
                    ElseIf c.selected Then
                        numberOfSelectedControls += 1
                    End If
                Next
                ' The group commands appear only for two or more selected controls. Example: three
                ' selected controls add Align, Space, Size and Undo last, in that order, after the
                ' four basic items.
                If numberOfSelectedControls > 1 Then


                    PanelWinX1 = myPanel.Location.X
                    PanelWinY1 = myPanel.Location.Y
                    PanelWinX2 = PanelWinX1 + myPanel.Width
                    PanelWinY2 = PanelWinY1 + myPanel.Height

                    Dim MnuItemAlign As New MenuItem("&Align controls...")
                    Dim MnuItemSize As New MenuItem("&Size controls...")
                    Dim MnuItemSpace As New MenuItem("&Space controls...")
                    TheMenu.MenuItems.Add(MnuItemAlign)
                    TheMenu.MenuItems.Add(MnuItemSpace)
                    TheMenu.MenuItems.Add(MnuItemSize)

                    Dim MnuItemUndoLastChanges As New MenuItem(smUndoLast)
                    TheMenu.MenuItems.Add(MnuItemUndoLastChanges)


                    Dim MnuItemAlignLeft As New MenuItem(smAlignLeft)
                    Dim MnuItemAlignRight As New MenuItem(smAlignRight)
                    Dim MnuItemAlignTop As New MenuItem(smAlignTop)
                    Dim MenuItemAlignBottom As New MenuItem(smAlignBottom)
                    Dim MenuItemAlignCentresVertically As New MenuItem(smAlignCentresVertically)
                    Dim MenuItemAlignCentresHorizontally As New MenuItem(smAlignCentresHorizontally)

                    Dim MenuItemSpaceEvenlyHorizontally As New MenuItem(smSpaceEvenlyHorizontally)
                    Dim MenuItemSpaceEvenlyVertically As New MenuItem(smSpaceEvenlyVertically)

                    MnuItemAlign.MenuItems.Add(MnuItemAlignLeft)
                    MnuItemAlign.MenuItems.Add(MnuItemAlignRight)
                    MnuItemAlign.MenuItems.Add(MnuItemAlignTop)
                    MnuItemAlign.MenuItems.Add(MenuItemAlignBottom)
                    MnuItemAlign.MenuItems.Add(MenuItemAlignCentresVertically)
                    MnuItemAlign.MenuItems.Add(MenuItemAlignCentresHorizontally)

                    MnuItemSpace.MenuItems.Add(MenuItemSpaceEvenlyHorizontally)
                    MnuItemSpace.MenuItems.Add(MenuItemSpaceEvenlyVertically)

                    Dim MenuItemSizeWidth As New MenuItem(smSizeWidth)
                    Dim MenuItemSizeHeight As New MenuItem(smSizeHeight)
                    Dim MenuItemSizeHeightWidth As New MenuItem(smSizeHeightWidth)

                    MnuItemSize.MenuItems.Add(MenuItemSizeWidth)
                    MnuItemSize.MenuItems.Add(MenuItemSizeHeight)
                    MnuItemSize.MenuItems.Add(MenuItemSizeHeightWidth)

                    AddHandler MnuItemUndoLastChanges.Click, AddressOf undoLast_Click

                    AddHandler MnuItemAlignLeft.Click, AddressOf AlignLeft_Click
                    AddHandler MnuItemAlignRight.Click, AddressOf AlignRight_Click
                    AddHandler MnuItemAlignTop.Click, AddressOf AlignTop_Click
                    AddHandler MenuItemAlignBottom.Click, AddressOf AlignBottom_Click
                    AddHandler MenuItemAlignCentresVertically.Click, AddressOf AlignCentresVertically_Click
                    AddHandler MenuItemAlignCentresHorizontally.Click, AddressOf AlignCentresHorizontally_Click

                    AddHandler MenuItemSpaceEvenlyHorizontally.Click, AddressOf SpaceHorizontally_Click
                    AddHandler MenuItemSpaceEvenlyVertically.Click, AddressOf SpaceVertically_Click

                    AddHandler MenuItemSizeWidth.Click, AddressOf SameWidth_Click
                    AddHandler MenuItemSizeHeight.Click, AddressOf SameHeight_Click
                    AddHandler MenuItemSizeHeightWidth.Click, AddressOf SameHeightWidth_Click
                End If
            End If
            ' mouseX and mouseY come from state set elsewhere; they are not taken from this call.
            TheMenu.Show(myControl, New Point(mouseX, mouseY))
        Catch e2 As InvalidCastException
            reportException(e2.ToString)
        Catch e As Exception
            reportException("RMC ContextMenus- exception", e.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Restores location and size for every sibling of the RMCH control whose handle has an entry
    ''' in the panel's LastControls, and mirrors those values into its myCd. Siblings without an
    ''' entry are left as they are. Controls are accessed late-bound, so a sibling without a myCd
    ''' raises an exception, which is logged and stops the loop.
    ''' </summary>
    Private Sub undoLast_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If myPanel Is Nothing Then
                Return
            End If

            If myPanel.LastControls.Count > 0 Then
                ' With no parent there are no siblings to restore, so nothing happens.
                If ourRMCHControl.Parent Is Nothing Then

                Else

                    For Each ctrl In ourRMCHControl.Parent.Controls
                        If myPanel.LastControls.ContainsKey(ctrl.Handle) Then
                            Dim cont As ControlInfo = myPanel.LastControls(ctrl.Handle)
                            ctrl.Location = New Point(cont.x, cont.y)
                            ctrl.Width = cont.w
                            ctrl.Height = cont.h


                            ctrl.myCd.x = cont.x
                            ctrl.myCd.y = cont.y
                            ctrl.myCd.height = cont.h
                            ctrl.myCd.width = cont.w


                        End If
                    Next
                End If
            End If
        Catch exp As Exception
            reportException("eaForm Menu Item Undo last  exception", exp.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Re-applies the background colour stored as a string in the control's definition, then
    ''' refreshes the panel. The final Refresh runs even when no definition was found.
    ''' </summary>
    Private Sub menuItemRedraw_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'point of note might be needed to synchronise the control with the listview_QDs and CDs at some point
        Try
            Dim c As I_FB_Control
            Dim cd As ControlDefinition = Nothing
            c = CType(ourRMCHControl, I_FB_Control)
            If c IsNot Nothing Then
                cd = c.myCD
                If cd IsNot Nothing Then
                    c.BackColor = setControlSDControlFromString(cd.BackColor)
                    myPanel.RefreshPanel()
                Else
                    reportAppError("No control definition found for control")
                End If
            End If
            myPanel.Refresh()
        Catch exp As Exception
            reportException("", exp.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' The definition is deleted first, and then the panel is told to update for that definition's
    ''' form. The on-screen control is only hidden, not removed from the panel's Controls.
    ''' </summary>
    Private Sub menuItemDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'point of note might be needed to synchronise the control with the listview_QDs and CDs at some point
        Try
            Dim cd As ControlDefinition = Nothing
            Dim c As I_FB_Control = CType(ourRMCHControl, I_FB_Control)
            If c IsNot Nothing Then
                cd = c.myCD
                If cd IsNot Nothing Then
                    PleaseDeleteControlForMe(cd)
                    myPanel.adviseCDUpdateAndRefreshPanel(cd.FormID)
                    ourRMCHControl.Visible = False
                Else
                    reportAppError("No control definition found for control")
                End If
            End If
        Catch exp As Exception
            reportException("", exp.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the editor with the control's current geometry, applies the returned definition, and
    ''' tells the panel to update. Afterwards every I_FB_Control on the panel is deselected and
    ''' repainted, whether or not the edit returned a definition; other children are skipped by
    ''' TryCast.
    ''' </summary>
    Private Sub menuItemEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim c As Control = (ourRMCHControl)
            Dim lControlDefinition As ControlDefinition = Nothing
            lControlDefinition = editControl(c)
            If lControlDefinition IsNot Nothing Then
                ' Here sender is the menu item that was clicked, not the control being edited.
                updateControlGeometry(sender, lControlDefinition)
                myPanel.adviseCDUpdateAndRefreshPanel(lControlDefinition.FormID)
            End If

            For Each ctl As Control In myPanel.Controls
                Dim item As I_FB_Control = TryCast(ctl, I_FB_Control)
                If item Is Nothing Then Continue For
                item.Selected = False
                item.Refresh()
            Next
        Catch e2 As Exception
            reportException("RMC menuItemEdit_Click - exception", e2.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the control's on-screen location and size into its definition before showing the
    ''' editor, so the dialog starts from what is displayed. It returns that definition, or Nothing
    ''' if there is no panel, no definition or an exception.
    ''' </summary>
    Private Function editControl(ByVal sender As Object) As ControlDefinition
        Try
            If myPanel Is Nothing Then
                Return Nothing
            End If
            Dim c As I_FB_Control = CType(sender, I_FB_Control)
            Dim cd As ControlDefinition = c.myCD
            If c.myCD IsNot Nothing Then
                cd.x = c.Location.X
                cd.y = c.Location.Y
                cd.width = c.Width
                cd.height = c.Height

                editCd(cd)
            End If
            Return cd
        Catch exc As Exception
            reportException("RMC editControl - exception", exc.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows the edit dialog modally over the shared repository, the panel's form definition and
    ''' the shared list of form names. It returns True once the dialog closes, however it was
    ''' closed, and False only if an exception occurred. The dialog is disposed explicitly because a
    ''' form shown with ShowDialog is not disposed when it closes.
    ''' </summary>
    Private Function editCd(ByRef pCD As ControlDefinition) As Boolean

        Try
            Dim EditControlDefinition As frmEditControlDefinition = New frmEditControlDefinition(FB_Panel.FP_Repository, pCD, myPanel.FP_FormDefinition, FB_Panel.FP_ListOfFDFormNames)
            EditControlDefinition.ShowDialog()
            EditControlDefinition.Dispose()
            Return True
        Catch E2 As Exception
            reportException(E2.ToString)
        End Try
        Return False
    End Function



#End Region




End Class
