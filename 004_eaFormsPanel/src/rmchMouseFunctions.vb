' Mouse handling for editing controls laid out on an FB_Panel: clicks select a control or, with
' Ctrl held, add it to or remove it from a group kept in selectedControls, and dragging moves or
' resizes them. The handlers cooperate through shared fields. MouseMove with no drag under way
' sorts the pointer position into currentEdgeDetected and sets the cursor, and MouseDown records
' the grab point in mouseX/mouseY and raises MouseDownFlag. Later MouseMove calls apply that
' edge's resize or move to the control and its myCd data, and MouseUp lowers the flag. Selection
' is shown through back colours, handle colours and the panel's status strip, and
' DecreaseControlsWidth shrinks the selected or last selected controls by one pixel.
Imports System
Imports System.Drawing
Imports System.Collections
Imports System.Windows.Forms
Imports eaFormsLibrary.Geometry
Imports PririLia
Imports VelriNex
Imports eaFormsLibrary

Partial Public Class RMCH

    ''' <summary>
    ''' ControlType value that marks a control as an eafComboBox. Matching controls are cast to
    ''' eafComboBox so their drop-down can be switched off while they are group-selected and back on
    ''' when they leave the group or become the single selection. The match is an exact string
    ''' comparison.
    ''' </summary>
    Private Const typeComboBox As String = "eafComboBox"

    ''' <summary>
    ''' Shrinks each control in the multi-selection, or the last selected control when the selection
    ''' is empty, by one pixel. It writes the width to myCd first and then to the control so both
    ''' agree, so a control 120 wide becomes 119. The signature fits an EventHandler, and myPanel is
    ''' resolved from sender when not yet set. Any exception is logged, not rethrown.
    ''' </summary>
    Private Sub DecreaseControlsWidth(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If myPanel Is Nothing Then
                setPanel(sender)
            End If

            Dim controlsToProcess As New ArrayList
            If selectedControls.Count > 0 Then
                ' Assigns the same ArrayList object, not a copy, so the loop walks
                ' selectedControls itself; the loop only changes widths, never the list.
                controlsToProcess = selectedControls
            Else
                ' When nothing is group-selected, only lastSelectedControl is processed.
                controlsToProcess.Add(lastSelectedControl)
            End If

            Dim bb As New boundingbox(myPanel.FPStatusStrip)
            ' isg is typed Object, so myCd is reached through late binding; each element must
            ' expose myCd and must also be a Control for the cast.
            For Each isg As Object In controlsToProcess
                Dim cx As Control
                cx = CType(isg, Control)
                isg.myCd.width = cx.Width - 1
                cx.Width() = isg.myCd.width
                ' Each control's updated data is folded into the box built on the panel's status
                ' strip, and the box is output once after all controls are changed, so it covers
                ' the whole set.
                bb.update(isg.mycd)
            Next
            bb.output()

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Handles presses on the attached control. With Ctrl held it toggles the control's membership
    ''' in the group selection and returns without starting a drag. A left press records the grab
    ''' point and sets MouseDownFlag. Unless the control is already in the group, it also collapses
    ''' the group to this one highlighted control and shows its type, name and bounds in the status
    ''' strip. A right press records the point and opens the context menus. Errors are logged at
    ''' each level rather than raised.
    ''' </summary>
    Protected Friend Sub mControl_MouseDown(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles ourRMCHControl.MouseDown
        Try

            ' Cleared on every press and set only in the Ctrl branch, so it records whether the
            ' latest press was a multi-select click.
            ControlMouseDownFlag = False

            myMDCD = Nothing

            ' A sender the check rejects changes nothing beyond the two resets above.
            If Not isValidControlSender(Sender) Then
                Return
            End If

            ' track last selected control
            lastSelectedControl = ourRMCHControl

            ' The panel is taken from the control's parent the first time (Sender.parent is late
            ' bound). If the parent is not an FB_Panel the press is reported and ignored, since
            ' the rest needs the panel's status strip and handle field.
            If myPanel Is Nothing Then
                If TypeOf Sender.parent Is FB_Panel Then
                    myPanel = CType(Sender.Parent, FB_Panel)
                Else
                    VELVIVANLogForm.reportAppError("No panel found in RMCH", "")
                    Return
                End If
            End If
            Dim tempControl As I_FB_Control
            ' A sender that is not an I_FB_Control makes this cast throw InvalidCastException,
            ' which the outer handler catches; only a Nothing sender reaches the check below.
            tempControl = CType(Sender, I_FB_Control)

            If tempControl Is Nothing Then
                VELVIVANLogForm.reportAppError("mycurrentcontrol is nothing, mcontrol = " & ourRMCHControl.Name, "")
                Return
            End If

            ' A mismatch between sender and the attached control is only reported; processing goes
            ' on using ourRMCHControl for colours and handles and tempControl for data.
            If tempControl.handle <> ourRMCHControl.Handle Then
                VELVIVANLogForm.reportAppError("mcontrol <> mycurrentcontrol. mControl = " & ourRMCHControl.Name & " mycurrentcontrol = " & tempControl.myCd.Name, "")
            End If

            ' If the control key is down then do multi select
            If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                ControlMouseDownFlag = True
                ' Ctrl-click on a control that is already selected takes it out of the group.
                If tempControl.Selected Then
                    Try
                        ' remove this control from the list
                        Sender.Selected = False
                        ' Leaving the group turns a combo box's drop-down back on.
                        If tempControl.myCd.ControlType = typeComboBox Then
                            CType(tempControl, eafComboBox).disableDropDown = False
                        End If
                        ' restore the control to its standard unselected color
                        ourRMCHControl.BackColor = ColourConversions.setControlSDControlFromString(tempControl.myCd.BackColor)
                        ourRMCHControl.Refresh()

                        ' deselect the handles
                        Me.sethandles(CType(ourRMCHControl, I_FB_Control), Me.GroupHandleDeselectedColor)
                        ' Remove this control from the multiselect arraylist
                        If selectedControls.Count >= 1 Then
                            Dim iterator As Integer = 0
                            ' Members are matched by window handle.
                            For Each scx As I_FB_Control In selectedControls
                                If scx.handle = tempControl.handle Then
                                    ' Exit For right after Remove is needed: changing an ArrayList
                                    ' while For Each walks it makes the enumerator throw on its
                                    ' next step. Only the first match is removed, which is enough
                                    ' since the add branch keeps duplicates out.
                                    selectedControls.Remove(scx)
                                    resethandles(scx, SingleHandleColor)
                                    Exit For
                                End If
                            Next
                        End If

                        ' Both returns end the press without setting MouseDownFlag, so a
                        ' Ctrl-click never starts a drag.
                        Return
                    Catch ex As Exception
                        VELVIVANLogForm.info("RMCH A exception: " & ex.ToString)
                    End Try
                    Return
                Else
                    ' Add this control to the list
                    ' Set the selected flag
                    Try
                        ' Ctrl-click on an unselected control adds it to the group.
                        tempControl.Selected = True

                        ' mark the control as selected
                        Me.sethandles(CType(ourRMCHControl, I_FB_Control), Me.GroupHandleColor)
                        ' The panel and this instance both record the newly added control as the
                        ' last selected; the panel field takes the 64-bit value, lastControlHandle
                        ' the 32-bit one.
                        myPanel.HandleOfLastSelectedControl = ourRMCHControl.Handle.ToInt64
                        lastControlHandle = ourRMCHControl.Handle.ToInt32
                        Dim isDup As Boolean
                        isDup = False
                        ' Scans the whole list by handle; a match is logged and blocks the add, so
                        ' the list holds each control at most once.
                        For Each tc As I_FB_Control In selectedControls
                            If tc.handle = tempControl.handle Then
                                VELVIVANLogForm.info("Adding duplicate")
                                isDup = True
                            End If
                        Next
                        If Not isDup Then
                            selectedControls.Add(tempControl)
                        End If
                        ' While in the group a combo box's drop-down is disabled, so clicks on it
                        ' select it rather than open it.
                        If tempControl.myCd.ControlType = typeComboBox Then
                            Dim tcfcb As eafComboBox = CType(tempControl, eafComboBox)
                            tcfcb.disableDropDown = True
                        End If
                        ' Every group member, old and new, is given the group highlight and
                        ' repainted after each addition.
                        For Each subc As I_FB_Control In selectedControls
                            subc.BackColor = Me.GroupHighlightColor
                            subc.Refresh()
                        Next

                    Catch ex As Exception
                        VELVIVANLogForm.info("RMCH B exception: " & ex.ToString)
                    End Try

                    Return
                End If
            End If

            If e.Button = MouseButtons.Left Then
                Try

                    ' The flag is raised before the group check below, so pressing on a control
                    ' already in the group keeps it raised and the next MouseMove drags the whole
                    ' group.
                    MouseDownFlag = True
                    ' mouseX/mouseY are in the control's client coordinates; MouseMove measures
                    ' drag offsets from this grab point.
                    mouseX = e.X
                    mouseY = e.Y
                    Dim oldX As Integer = -1
                    Dim oldY As Integer = -1
                    Dim oldW As Integer = -1
                    Dim oldH As Integer = -1
                    ' If the selected list is not empty and the control that is being moused down on is in the
                    ' list, leave the list alone
                    ' otherwise unselect the previous group
                    If selectedControls.Count >= 1 Then
                        ' Pressing on a member of the group returns here with the group intact,
                        ' skipping the single-selection highlight and the status strip update.
                        For Each multiselectControl As I_FB_Control In selectedControls
                            If multiselectControl.handle = ourRMCHControl.Handle Then
                                Return
                            End If
                        Next
                        ' Otherwise the old group is dissolved: drop-downs re-enabled, each
                        ' member's stored back colour restored, the list emptied and both
                        ' last-selected handles zeroed.
                        For Each multiselectControl As I_FB_Control In selectedControls
                            If multiselectControl.myCd.ControlType = typeComboBox Then
                                Dim tcfcb As eafComboBox = CType(multiselectControl, eafComboBox)
                                tcfcb.disableDropDown = False
                            End If
                            multiselectControl.BackColor = ColourConversions.setControlSDControlFromString(multiselectControl.myCd.BackColor)
                            multiselectControl.Refresh()
                        Next
                        selectedControls.Clear()
                        myPanel.HandleOfLastSelectedControl = 0
                        lastControlHandle = 0
                    End If
                    Try
                        Dim tcfcb As eafComboBox
                        ' A combo box that becomes the single selection keeps its drop-down.
                        If tempControl.myCd.ControlType = typeComboBox Then
                            tcfcb = CType(tempControl, eafComboBox)
                            tcfcb.disableDropDown = False
                        End If
                        Me.sethandles(CType(ourRMCHControl, I_FB_Control), Me.SingleHandleColor)
                        ' highlight it
                        ourRMCHControl.BackColor = Me.SingleHighlightcolor
                        ourRMCHControl.Refresh()

                        ' The status strip values come from myCd, the stored data, not from the
                        ' live control bounds.
                        oldX = tempControl.myCd.x
                        oldY = tempControl.myCd.y
                        oldW = tempControl.myCd.width
                        oldH = tempControl.myCd.height

                        myPanel.HandleOfLastSelectedControl = ourRMCHControl.Handle.ToInt64
                        lastControlHandle = ourRMCHControl.Handle.ToInt32

                        ' The "eaFormBuilder." prefix is dropped from ControlType for display.
                        Dim st As String = "Type: " & tempControl.myCd.ControlType.Replace("eaFormBuilder.", "") & ", Name: " & tempControl.myCd.Name & "   "
                        myPanel.FPStatusStrip.tsslbC.Text = st
                        myPanel.FPStatusStrip.tsslbX.Text = "X = " & oldX.ToString
                        myPanel.FPStatusStrip.tsslbY.Text = "Y = " & oldY.ToString
                        myPanel.FPStatusStrip.tsslbW.Text = "W = " & oldW.ToString
                        myPanel.FPStatusStrip.tsslbH.Text = "H = " & oldH.ToString
                        ' A plain click calls DataToSaveFlag too, even though nothing has moved
                        ' yet.
                        eaFormsPanelEvents.DataToSaveFlag()
                    Catch ex As InvalidCastException
                        VELVIVANLogForm.reportException(ex.ToString)
                    Catch ex As Exception
                        VELVIVANLogForm.info("RMCH D0 exception: " & ex.ToString)
                    End Try
                Catch ex As System.Exception
                    VELVIVANLogForm.reportException("RMCH E " & ex.ToString)
                End Try
            ElseIf e.Button = MouseButtons.Right Then
                Try
                    ' The point is recorded before the context menus open for this control;
                    ' MouseDownFlag is not set, so no drag follows a right press.
                    mouseX = e.X
                    mouseY = e.Y
                    ContextMenus(ourRMCHControl)
                Catch ex As Exception
                    VELVIVANLogForm.info("RMCH F exception: " & ex.ToString)
                End Try
            Else
                ' Middle and other buttons are only logged.
                VELVIVANLogForm.info("RMC Mouse down and not captured")
            End If
        Catch ex As InvalidCastException
            VELVIVANLogForm.reportException(ex.ToString)
        Catch ex As System.Exception
            VELVIVANLogForm.reportException("RMCH Mouse down outer exception: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Releasing any button ends the drag; currentEdgeDetected keeps its value until the next move
    ''' with MouseDownFlag lowered detects it again.
    ''' </summary>
    Protected Friend Sub mControl_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ourRMCHControl.MouseUp

        MouseDownFlag = False

    End Sub
    ''' <summary>
    ''' With MouseDownFlag raised, applies the edge chosen while the flag was down: corners and
    ''' sides resize, Moving shifts the control or the whole group, then the status strip shows the
    ''' sender's live bounds and the method returns. Without the flag it sorts the pointer position
    ''' into currentEdgeDetected, sets the matching cursor and shows single handles. The edge is
    ''' therefore fixed from the last move before the press until release and is not detected again
    ''' during a drag.
    ''' </summary>
    Protected Friend Sub mControl_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ourRMCHControl.MouseMove
        Dim deltaX As Integer
        Dim deltaY As Integer
        Try
            If Not isValidControlSender(sender) Then
                Return
            End If
            deltaX = 0
            deltaY = 0

            Dim myControl As I_FB_Control = CType(sender, I_FB_Control)

            If MouseDownFlag Then

                ' None, meaning the pointer was past the control's right or bottom edge when last
                ' seen, makes the drag change nothing, though the status strip below is still
                ' refreshed.
                If currentEdgeDetected = EdgeEnum.None Then
                    ' Do nothing
                Else
                    ' First get new, min  width and height
                    deltaX = getControlMinWidth(myControl)
                    ' deltaX and deltaY hold the control's minimum width and height; every new
                    ' size below is raised to at least these.
                    deltaY = getControlMinHeight(myControl)
                    ' Then get the panel boundaries
                    PanelWinX1 = myPanel.Location.X
                    ' The panel rectangle is its Location within its parent plus its size; LimitX
                    ' and LimitY take it together with the new size and their results replace X
                    ' and Y.
                    PanelWinY1 = myPanel.Location.Y
                    PanelWinX2 = PanelWinX1 + myPanel.Width
                    PanelWinY2 = PanelWinY1 + myPanel.Height

                    Select Case currentEdgeDetected
                        ' e.X and e.Y are relative to the control's current top-left, so on the
                        ' top-right corner e.X is the new width and the pointer's distance above
                        ' the old top adds to the height. Y comes from the new height to keep the
                        ' bottom edge fixed: Top 100, Height 40 and e.Y -10 give height 50 at Y
                        ' 90, the bottom staying at 140.
                        Case EdgeEnum.TopRight
                            ' new Left stays the same
                            ' new Top = oldtop + e.y
                            ' new Width = e.x
                            ' new Height = oldHeight - e.y
                            newWidth = e.X
                            If newWidth < deltaX Then newWidth = deltaX
                            newHeight = myControl.Height - e.Y
                            If newWidth < deltaX Then newWidth = deltaX
                            If newHeight < deltaY Then newHeight = deltaY
                            X = myControl.Left
                            Y = myControl.Top + myControl.Height - newHeight

                            X = LimitX(X, PanelWinX1, PanelWinX2, newWidth)
                            Y = LimitY(Y, PanelWinY1, PanelWinY2, newHeight)
                            ' setBounds moves the control and updateSenderCDInformation writes the
                            ' same values to its data, keeping screen and stored bounds in step;
                            ' every branch ends with this pair.
                            myControl.setBounds(X, Y, newWidth, newHeight)
                            updateSenderCDInformation(myControl, X, Y, newWidth, newHeight)

                        ' Top-left: the width grows by how far the pointer is left of the old edge
                        ' and X follows the pointer, so Left 50, Width 80 and e.X -5 give width 85
                        ' at X 45, the right edge staying at 130. Height and Y work as in the
                        ' top-right case.
                        Case EdgeEnum.TopLeft
                            newWidth = myControl.Width - e.X
                            If newWidth < deltaX Then newWidth = deltaX
                            newHeight = myControl.Height - e.Y
                            If newWidth < deltaX Then newWidth = deltaX
                            If newHeight < deltaY Then newHeight = deltaY

                            X = myControl.Left + e.X
                            Y = myControl.Top + myControl.Height - newHeight

                            X = LimitX(X, PanelWinX1, PanelWinX2, newWidth)
                            Y = LimitY(Y, PanelWinY1, PanelWinY2, newHeight)
                            myControl.setBounds(X, Y, newWidth, newHeight)
                            updateSenderCDInformation(myControl, X, Y, newWidth, newHeight)

                        ' Bottom-right: the pointer's client position is directly the new width
                        ' and height, and the top-left corner stays where it is.
                        Case EdgeEnum.BottomRight
                            newWidth = e.X
                            If newWidth < deltaX Then newWidth = deltaX
                            newHeight = e.Y
                            If newWidth < deltaX Then newWidth = deltaX
                            If newHeight < deltaY Then newHeight = deltaY

                            X = myControl.Left
                            Y = myControl.Top

                            X = LimitX(X, PanelWinX1, PanelWinX2, newWidth)
                            Y = LimitY(Y, PanelWinY1, PanelWinY2, newHeight)
                            myControl.setBounds(X, Y, newWidth, newHeight)
                            updateSenderCDInformation(myControl, X, Y, newWidth, newHeight)

                        ' Bottom-left combines the top-left width rule with the bottom-right
                        ' height rule.
                        Case EdgeEnum.BottomLeft
                            newWidth = myControl.Width - e.X
                            If newWidth < deltaX Then newWidth = deltaX
                            newHeight = e.Y
                            If newWidth < deltaX Then newWidth = deltaX
                            If newHeight < deltaY Then newHeight = deltaY

                            X = myControl.Left + e.X
                            Y = myControl.Top

                            X = LimitX(X, PanelWinX1, PanelWinX2, newWidth)
                            Y = LimitY(Y, PanelWinY1, PanelWinY2, newHeight)
                            myControl.setBounds(X, Y, newWidth, newHeight)
                            updateSenderCDInformation(myControl, X, Y, newWidth, newHeight)

                        ' Left side: width and X work as for top-left; height is kept apart from
                        ' the minimum floor.
                        Case EdgeEnum.Left
                            newWidth = myControl.Width - e.X
                            If newWidth < deltaX Then newWidth = deltaX
                            newHeight = myControl.Height
                            If newWidth < deltaX Then newWidth = deltaX
                            If newHeight < deltaY Then newHeight = deltaY

                            X = myControl.Left + e.X
                            Y = myControl.Top

                            X = LimitX(X, PanelWinX1, PanelWinX2, newWidth)
                            Y = LimitY(Y, PanelWinY1, PanelWinY2, newHeight)
                            myControl.setBounds(X, Y, newWidth, newHeight)
                            updateSenderCDInformation(myControl, X, Y, newWidth, newHeight)

                        ' Right side: only the width follows the pointer.
                        Case EdgeEnum.Right
                            newWidth = e.X
                            If newWidth < deltaX Then newWidth = deltaX
                            newHeight = myControl.Height
                            If newWidth < deltaX Then newWidth = deltaX
                            If newHeight < deltaY Then newHeight = deltaY

                            X = myControl.Left
                            Y = myControl.Top

                            X = LimitX(X, PanelWinX1, PanelWinX2, newWidth)
                            Y = LimitY(Y, PanelWinY1, PanelWinY2, newHeight)
                            myControl.setBounds(X, Y, newWidth, newHeight)
                            updateSenderCDInformation(myControl, X, Y, newWidth, newHeight)

                        ' Top side: height and Y work as for the top corners; width is kept apart
                        ' from the minimum floor.
                        Case EdgeEnum.Top
                            newWidth = myControl.Width
                            If newWidth < deltaX Then newWidth = deltaX
                            newHeight = myControl.Height - e.Y
                            If newWidth < deltaX Then newWidth = deltaX
                            If newHeight < deltaY Then newHeight = deltaY

                            X = myControl.Left
                            Y = myControl.Top + myControl.Height - newHeight

                            ' Only the Top case pre-clamps against the panel's own size before
                            ' LimitX/LimitY, pulling the control back so its far edge fits and
                            ' then pinning negative positions to 0. With panel width 400, X 350
                            ' and width 80 the sum 430 exceeds 400, so X becomes 320.
                            If X + newWidth > (PanelWinX2 - PanelWinX1) Then
                                X = (PanelWinX2 - PanelWinX1) - newWidth
                            End If
                            If Y + newHeight > (PanelWinY2 - PanelWinY1) Then
                                Y = (PanelWinY2 - PanelWinY1) - newHeight
                            End If
                            If X < 0 Then X = 0
                            If Y < 0 Then Y = 0

                            X = LimitX(X, PanelWinX1, PanelWinX2, newWidth)
                            Y = LimitY(Y, PanelWinY1, PanelWinY2, newHeight)
                            myControl.setBounds(X, Y, newWidth, newHeight)
                            updateSenderCDInformation(myControl, X, Y, newWidth, newHeight)

                        ' Bottom side: the height is e.Y and the top-left corner stays where it
                        ' is.
                        Case EdgeEnum.Bottom
                            newWidth = myControl.Width
                            If newWidth < deltaX Then newWidth = deltaX
                            newHeight = e.Y
                            If newWidth < deltaX Then newWidth = deltaX
                            If newHeight < deltaY Then newHeight = deltaY

                            X = myControl.Left
                            Y = myControl.Top

                            X = LimitX(X, PanelWinX1, PanelWinX2, newWidth)
                            Y = LimitY(Y, PanelWinY1, PanelWinY2, newHeight)
                            myControl.setBounds(X, Y, newWidth, newHeight)
                            updateSenderCDInformation(myControl, X, Y, newWidth, newHeight)
                        Case EdgeEnum.Moving

                            ' handle multiselect first
                            If selectedControls.Count > 1 Then
                                ' Only a group of two or more moves as one; a group of one falls
                                ' through to the single-control move below.
                                Dim deltaXm As Integer
                                Dim deltaYm As Integer
                                ' The offset is measured from the grab point: the sender moves
                                ' with the pointer, so after each applied move the pointer sits at
                                ' the grab point again in client terms. Grabbed at mouseX 10, a
                                ' 3-pixel move to the right gives e.X 13, the group moves 3 and
                                ' the next event starts from 10 again. While a move is refused,
                                ' the offset keeps growing until it fits.
                                deltaXm = e.X - mouseX
                                deltaYm = e.Y - mouseY
                                Dim isOutside As Boolean
                                isOutside = False
                                ' Two checks guard the move: controlsOutside over the whole group,
                                ' then ExceedsX/ExceedsY for each member. If either flags
                                ' anything, no member moves, so the group keeps its relative
                                ' layout.
                                If Not controlsOutside(myControl, selectedControls, PanelWinX1, PanelWinX2, PanelWinY1, PanelWinY2, deltaXm, deltaYm) Then
                                    For Each sg As I_FB_Control In selectedControls
                                        X = sg.Left + deltaXm
                                        Y = sg.Top + deltaYm

                                        If ExceedsX(X, PanelWinX1, PanelWinX2, sg.mycd.width, deltaXm) Then
                                            isOutside = True
                                            Exit For
                                        End If
                                        If ExceedsY(Y, PanelWinY1, PanelWinY2, sg.mycd.height, deltaYm) Then
                                            isOutside = True
                                            Exit For
                                        End If
                                    Next
                                    If Not isOutside Then
                                        ' Every member gets the same offset, both on screen and in
                                        ' its data.
                                        For Each sg As I_FB_Control In selectedControls
                                            X = sg.Left + deltaXm
                                            Y = sg.Top + deltaYm
                                            sg.setBounds(X, Y, sg.Width, sg.Height, BoundsSpecified.All)
                                            updateSenderCDInformation(sg, X, Y, sg.Width, sg.Height)
                                        Next
                                    End If
                                End If
                                ' Whether the group moved or not, a bounding box over all members'
                                ' data is output, then Exit Select skips the single-control move.
                                Dim bb As New boundingbox(myPanel.FPStatusStrip)
                                For Each isg As Object In selectedControls
                                    Dim cx As Control
                                    cx = CType(isg, Control)
                                    bb.update(isg.mycd)

                                Next
                                bb.output()


                                Exit Select
                            End If

                            ' Single-control move: the size is kept, raised to the minimum if
                            ' below it.
                            newWidth = myControl.Width
                            If newWidth < deltaX Then newWidth = deltaX
                            newHeight = myControl.Height
                            If newWidth < deltaX Then newWidth = deltaX
                            If newHeight < deltaY Then newHeight = deltaY

                            ' The position shifts by the drag offset as in the group case, then
                            ' goes through LimitX/LimitY.
                            X = myControl.Left + e.X - mouseX
                            Y = myControl.Top + e.Y - mouseY

                            X = LimitX(X, PanelWinX1, PanelWinX2, newWidth)
                            Y = LimitY(Y, PanelWinY1, PanelWinY2, newHeight)
                            myControl.setBounds(X, Y, newWidth, newHeight, BoundsSpecified.All)
                            ' sender is passed here; it is the same object as myControl.
                            updateSenderCDInformation(sender, X, Y, newWidth, newHeight)
                        Case Else
                            VELVIVANLogForm.info("unknown mouse edge event")
                    End Select

                End If
                ' The status shows the sender's live Location and size with the "FormPanel."
                ' prefix dropped from its ControlType; after a group move that is the grabbed
                ' control, not the group box.
                Dim st1 As String = myControl.myCd.ControlType
                Dim st2 As String = myControl.myCd.Name
                Dim st As String = "Type: " & st1.Replace("FormPanel.", "") & ", Name: " & st2 & "   "
                myPanel.FPStatusStrip.tsslbC.Text = st
                myPanel.FPStatusStrip.tsslbX.Text = "X = " & myControl.Location.X.ToString
                myPanel.FPStatusStrip.tsslbY.Text = "Y = " & myControl.Location.Y.ToString
                myPanel.FPStatusStrip.tsslbW.Text = "W = " & myControl.Width.ToString
                myPanel.FPStatusStrip.tsslbH.Text = "H = " & myControl.Height.ToString
                eaFormsPanelEvents.DataToSaveFlag()
                ' Returning here skips edge detection, so the edge stays as chosen for the whole
                ' drag.
                Return
            End If


            ' midZoneX and midZoneY are half the span left after taking zoneMargin plus deadZone
            ' off both ends, and the side zones lie within that half-span of the centre. With
            ' Width 100, zoneMargin 4 and deadZone 2 it is (100 - 12) / 2 = 44, so Top and Bottom
            ' need e.X from 6 to 94. CType to Int32 rounds the quotient, halves to even.
            midZoneX = CType(((myControl.Width - (2 * (zoneMargin + deadZone))) / 2), Int32)
            midZoneY = CType(((myControl.Height - (2 * (zoneMargin + deadZone))) / 2), Int32)

            ' Select Case True takes the first case that holds, so the order sets precedence. The
            ' zoneMargin corner squares come first, then the right, left, top and bottom bands
            ' zoneEdgeMargin deep and limited to the middle span. After that comes Moving, and
            ' last the default cursor with None, which leaves the handles unchanged.
            Select Case True
                Case (e.X <= zoneMargin And e.Y <= zoneMargin)
                    myControl.Cursor = Cursors.SizeNWSE
                    currentEdgeDetected = EdgeEnum.TopLeft

                    sethandles(myControl, SingleHandleColor)
                Case (e.X > myControl.Width - zoneMargin And e.Y <= zoneMargin)
                    myControl.Cursor = Cursors.SizeNESW
                    currentEdgeDetected = EdgeEnum.TopRight

                    sethandles(myControl, SingleHandleColor)
                Case (e.X <= zoneMargin And e.Y > myControl.Height - zoneMargin)
                    myControl.Cursor = Cursors.SizeNESW
                    currentEdgeDetected = EdgeEnum.BottomLeft

                    sethandles(myControl, SingleHandleColor)
                Case (e.X > myControl.Width - zoneMargin And e.Y > myControl.Height - zoneMargin)
                    myControl.Cursor = Cursors.SizeNWSE
                    currentEdgeDetected = EdgeEnum.BottomRight

                    sethandles(myControl, SingleHandleColor)
                Case e.X >= (myControl.Width - zoneEdgeMargin) And e.Y >= ((myControl.Height \ 2) - midZoneY) And e.Y <= ((myControl.Height \ 2) + midZoneY)
                    myControl.Cursor = Cursors.SizeWE
                    currentEdgeDetected = EdgeEnum.Right

                    sethandles(myControl, SingleHandleColor)
                Case (e.X <= zoneEdgeMargin And e.Y >= ((myControl.Height \ 2) - midZoneY) And e.Y <= ((myControl.Height \ 2) + midZoneY))
                    myControl.Cursor = Cursors.SizeWE
                    currentEdgeDetected = EdgeEnum.Left

                    sethandles(myControl, SingleHandleColor)
                Case ((e.X >= (myControl.Width \ 2) - midZoneX) And (e.X <= (myControl.Width \ 2) + midZoneX)) And (e.Y <= zoneEdgeMargin)
                    myControl.Cursor = Cursors.SizeNS
                    currentEdgeDetected = EdgeEnum.Top

                    sethandles(myControl, SingleHandleColor)
                Case (e.X >= (myControl.Width \ 2) - midZoneX) And (e.X <= (myControl.Width \ 2) + midZoneX) And (e.Y >= (myControl.Height - zoneEdgeMargin))
                    myControl.Cursor = Cursors.SizeNS
                    currentEdgeDetected = EdgeEnum.Bottom

                    sethandles(myControl, SingleHandleColor)
                ' This test only bounds e.X and e.Y from above, so Moving takes the interior and
                ' every spot the corner and side zones miss, such as the strips between a side's
                ' middle span and the corners.
                Case (e.X <= myControl.Width And e.Y <= myControl.Height)
                    myControl.Cursor = Cursors.SizeAll
                    currentEdgeDetected = EdgeEnum.Moving

                    sethandles(myControl, SingleHandleColor)
                Case Else
                    myControl.Cursor = Cursors.Default
                    currentEdgeDetected = EdgeEnum.None

            End Select

        Catch ex As InvalidCastException
            ' InvalidCastException, such as from the sender cast, is reported with its trace
            ' alone; other errors are reported under a "MouseMove - exception" caption.
            VELVIVANLogForm.reportException(ex.ToString)
        Catch ex As System.Exception
            VELVIVANLogForm.reportException("MouseMove - exception", ex.ToString)
        End Try
    End Sub

End Class
