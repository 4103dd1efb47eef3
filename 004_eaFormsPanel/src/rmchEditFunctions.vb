' Edit-menu handlers resize, align and space the selected controls of the form designer panel
' myPanel, copy one control's definition, and delete or add definitions on the panel's
' FormDefinition. Each geometry handler first clears myPanel.LastControls and fills it with every
' selected control's bounds before changing anything. It then writes the new values both to the
' control and to its definition (myCd / myCD), so the two stay in step. Align and space share
' getSelectedControls and setControlLocation, while the three size handlers repeat the same
' two-pass pattern inline. boundingbox gathers the extents of several definitions for the status
' strip, and ControlInfo holds one control's saved bounds.
Imports EA
Imports System.Windows
Imports eaFormsLibrary
Imports PririLia.VELVIVANLogForm

Partial Public Class RMCH

#Region "Edit menu"
    Private Sub SameWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If myPanel Is Nothing Then
                Return
            End If
            ' Stays 0 if no selected control holds the handle stored as its parent's last-selected
            ' one; in that case 0 is what Geometry.getControlWidth receives for every selected
            ' control.
            Dim lastControlWidth = 0
            myPanel.LastControls.Clear()
            For Each c In myPanel.Controls
                ' The first pass reads the reference width from the last-selected control and the
                ' second pass applies it, so the reference must be read before any width changes.
                If (c.Selected) AndAlso (c.handle = c.parent.HandleOfLastSelectedControl) Then
                    lastControlWidth = Geometry.getControlWidth(c, c.width)
                    Exit For
                End If
            Next
            For Each c In myPanel.Controls
                If (c.Selected) Then
                    ' Bounds are saved before the resize so that LastControls holds the old size;
                    ' ControlInfo takes height before width.
                    myPanel.LastControls.Add(c.handle, New ControlInfo(c.handle, c.location.x, c.location.y, c.height, c.width))
                    c.myCd.width = Geometry.getControlWidth(c, lastControlWidth)
                    c.width = Geometry.getControlWidth(c, lastControlWidth)
                End If
            Next
        Catch ex As Exception
            reportException("RMC FormEditFunctions - Set same width exception ", ex.ToString)
        End Try
    End Sub

    Private Sub SameHeight_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If myPanel Is Nothing Then
                Return
            End If
            Dim lastControlHeight As Integer = 0
            myPanel.LastControls.Clear()
            For Each c In myPanel.Controls
                If (c.Selected) AndAlso (c.handle = c.parent.HandleOfLastSelectedControl) Then
                    lastControlHeight = Geometry.getControlHeight(c, c.height)
                    Exit For
                End If
            Next
            For Each c In myPanel.Controls
                If (c.Selected) Then
                    myPanel.LastControls.Add(c.handle, New ControlInfo(c.handle, c.location.x, c.location.y, c.height, c.width))
                    c.height = Geometry.getControlHeight(c, lastControlHeight)
                    c.myCd.height = Geometry.getControlHeight(c, lastControlHeight)
                End If
            Next
        Catch ex As Exception
            reportException("RMC FormEditFunctions - Set same height exception ", ex.ToString)
        End Try
    End Sub

    Private Sub SameHeightWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If myPanel Is Nothing Then
                Return
            End If
            Dim lastControlHeight As Integer = 0
            Dim lastControlWidth As Integer = 0
            myPanel.LastControls.Clear()
            For Each c In myPanel.Controls
                If (c.Selected) AndAlso (c.handle = c.parent.HandleOfLastSelectedControl) Then
                    lastControlHeight = Geometry.getControlHeight(c, c.height)
                    lastControlWidth = Geometry.getControlWidth(c, c.width)
                    Exit For
                End If
            Next
            For Each c In myPanel.Controls
                If (c.Selected) Then
                    myPanel.LastControls.Add(c.handle, New ControlInfo(c.handle, c.location.x, c.location.y, c.height, c.width))
                    c.height = Geometry.getControlHeight(c, lastControlHeight)
                    c.width = Geometry.getControlWidth(c, lastControlWidth)
                    c.myCd.width = Geometry.getControlWidth(c, lastControlWidth)
                    c.myCd.height = Geometry.getControlHeight(c, lastControlHeight)
                End If
            Next
        Catch ex As Exception
            reportException("RMC FormEditFunctions - Set same width and height exception ", ex.ToString)
        End Try
    End Sub

    Private Sub AlignLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Each lambda gets the control and the reference control; the reference keeps its own
        ' place, since for r the result is its own Left.
        alignSelectedControls(Function(c, r) New Point(r.Left, c.Top))
    End Sub

    Private Sub AlignRight_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Example: a reference with Left 100 and Width 80 has Right 180, so a control 50 wide
        ' moves to Left 130 and the right edges meet.
        alignSelectedControls(Function(c, r) New Point(r.Right - c.Width, c.Top))
    End Sub

    Private Sub AlignTop_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        alignSelectedControls(Function(c, r) New Point(c.Left, r.Top))
    End Sub

    Private Sub AlignBottom_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        alignSelectedControls(Function(c, r) New Point(c.Left, r.Bottom - c.Height))
    End Sub

    ''' <summary>
    ''' Moves the controls sideways so their centres stand on the reference control's vertical
    ''' centre line.
    ''' </summary>
    Private Sub AlignCentresHorizontally_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Example: reference Left 100, Width 80 and control Width 30 give 100 + 50 \ 2 = 125;
        ' integer division drops a half pixel when the widths differ by an odd number.
        alignSelectedControls(Function(c, r) New Point(r.Left + (r.Width - c.Width) \ 2, c.Top))
    End Sub

    ''' <summary>
    ''' Moves the controls up or down so their centres stand on the reference control's horizontal
    ''' centre line.
    ''' </summary>
    Private Sub AlignCentresVertically_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        alignSelectedControls(Function(c, r) New Point(c.Left, r.Top + (r.Height - c.Height) \ 2))
    End Sub

    Private Sub SpaceHorizontally_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        spaceSelectedControls(True)
    End Sub

    Private Sub SpaceVertically_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        spaceSelectedControls(False)
    End Sub

    ''' <summary>
    ''' Returns the selected controls and, in pReference, the last selected one (the first if none
    ''' holds the panel's last-selected handle). As in SameWidth_Click, LastControls is cleared and
    ''' takes the old bounds of every selected control, for undo.
    ''' </summary>
    Private Function getSelectedControls(ByRef pReference As Control) As List(Of Control)
        Dim lSelected As New List(Of Control)
        pReference = Nothing
        myPanel.LastControls.Clear()
        For Each c As Control In myPanel.Controls
            If isValidControlSenderSelected(c) Then
                lSelected.Add(c)
                ' Recording here replaces the previous contents of LastControls on every align or
                ' space call, even when no control ends up moving.
                myPanel.LastControls.Add(c.Handle, New ControlInfo(c.Handle, c.Left, c.Top, c.Height, c.Width))
                If c.Handle.ToInt64 = myPanel.HandleOfLastSelectedControl Then pReference = c
            End If
        Next
        If pReference Is Nothing AndAlso lSelected.Count > 0 Then pReference = lSelected(0)
        Return lSelected
    End Function

    ''' <summary>
    ''' Moves each selected control, and its definition, to the point pLocation gives from the
    ''' control and the reference control.
    ''' </summary>
    Private Sub alignSelectedControls(ByVal pLocation As Func(Of Control, Control, Point))
        Try
            If myPanel Is Nothing Then Return
            Dim lReference As Control = Nothing
            ' With nothing selected the loop body never runs, so pLocation is never called with a
            ' Nothing reference; with any selection, getSelectedControls has already set one.
            For Each c As Control In getSelectedControls(lReference)
                setControlLocation(c, pLocation(c, lReference))
            Next
        Catch ex As Exception
            reportException("RMC FormEditFunctions - align exception ", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves the first and the last selected control (along x or y) where they are and puts equal
    ''' gaps between all of them.
    ''' </summary>
    Private Sub spaceSelectedControls(ByVal pHorizontally As Boolean)
        Try
            If myPanel Is Nothing Then Return
            Dim lStart As Func(Of Control, Integer) = Function(c) If(pHorizontally, c.Left, c.Top)
            Dim lSize As Func(Of Control, Integer) = Function(c) If(pHorizontally, c.Width, c.Height)
            ' Passing Nothing to the ByRef parameter discards the reference control, which spacing
            ' does not use.
            Dim lSelected As List(Of Control) = getSelectedControls(Nothing)
            ' With two controls both ends stay fixed and nothing would move, so the method stops
            ' here; LastControls has still been refilled.
            If lSelected.Count < 3 Then Return
            ' List.Sort is not stable, so controls with the same start keep no guaranteed order
            ' among themselves.
            lSelected.Sort(Function(a, b) lStart(a).CompareTo(lStart(b)))
            Dim lLast As Control = lSelected(lSelected.Count - 1)
            Dim lPos As Integer = lStart(lSelected(0))
            ' The total gap is the span from the first start to the last end minus the summed
            ' sizes; if the controls overlap it is negative, and they end up with equal overlaps
            ' instead.
            Dim lFree As Integer = lStart(lLast) + lSize(lLast) - lPos - lSelected.Sum(lSize)
            For i As Integer = 0 To lSelected.Count - 1
                Dim c As Control = lSelected(i)
                ' lPos is the first start plus the sizes of the earlier controls, and multiplying
                ' before \ keeps rounding to one step. Example: Lefts 0, 50 and 200 with widths
                ' 20, 30 and 40 give lFree 150, so the positions are 0, 20 + 75 = 95 and 50 + 150
                ' = 200, leaving gaps of 75 each.
                Dim p As Integer = lPos + lFree * i \ (lSelected.Count - 1)
                setControlLocation(c, If(pHorizontally, New Point(p, c.Top), New Point(c.Left, p)))
                lPos += lSize(c)
            Next
        Catch ex As Exception
            reportException("RMC FormEditFunctions - space exception ", ex.ToString)
        End Try
    End Sub

    Private Sub setControlLocation(ByVal c As Control, ByVal pLocation As Point)
        c.Location = pLocation
        ' CType throws if the control does not implement I_FB_Control; both callers catch and
        ' report that in their Try blocks.
        CType(c, I_FB_Control).myCD.x = pLocation.X
        CType(c, I_FB_Control).myCD.y = pLocation.Y
    End Sub

    ''' <summary>
    ''' Puts the edited definition's position and size, raised to the type's minimum size, on the
    ''' control. The sender is the menu item, so the control is the one this RMCH serves.
    ''' </summary>
    Private Sub updateControlGeometry(ByVal sender As Object, ByVal pCD As ControlDefinition)
        Try
            ' The adjusted sizes are stored back into pCD before SetBounds, so the definition
            ' holds what the control is actually given; sender is not used.
            pCD.width = Geometry.getControlWidth(ourRMCHControl, pCD.width)
            pCD.height = Geometry.getControlHeight(ourRMCHControl, pCD.height)
            ourRMCHControl.SetBounds(pCD.x, pCD.y, pCD.width, pCD.height)
        Catch ex As Exception
            reportException("RMC updateControlGeometry - exception", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a copy of the control's definition to the form definition, 10 pixels down and right
    ''' of the original, with the next control ID, and redraws the panel.
    ''' </summary>
    Private Sub menuItemCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim c As I_FB_Control = CType(ourRMCHControl, I_FB_Control)
            If c.myCD Is Nothing Then
                reportAppError("No control definition found for control")
                Return
            End If
            Dim lCopy As New ControlDefinition(c.myCD)
            lCopy.x += 10
            lCopy.y += 10
            ' The copy takes the form's sessionID and a fresh ControlID from
            ' FB_Panel.newControlID, computed before the copy is added to the list.
            lCopy.FormID = myPanel.FP_FormDefinition.sessionID
            lCopy.ControlID = FB_Panel.newControlID(myPanel.FP_FormDefinition)
            ' The panel is refreshed only when AddCD2CurrentFD returns True; on failure that
            ' method has already reported the exception.
            If AddCD2CurrentFD(lCopy) Then myPanel.adviseCDUpdateAndRefreshPanel(lCopy.FormID)
        Catch ex As Exception
            reportException("RMC menuItemCopy_Click - exception", ex.ToString)
        End Try
    End Sub

#End Region

#Region "CIXX features"

    Private Enum EdgeEnum
        None = 0
        Right = 1
        Left = 2
        Top = 3
        Bottom = 4
        TopLeft = 5
        Moving = 6
        BottomRight = 7
        BottomLeft = 8
        TopRight = 9
    End Enum

#End Region

    Friend Sub PleaseDeleteControlForMe(ByVal pCD As ControlDefinition)
        Try
            Dim fd As FormDefinition
            fd = myPanel.FP_FormDefinition   'Get hold of the form definition
            If Not fd Is Nothing Then    'Should have found it
                Dim cCD As ControlDefinition
                Dim iCD As Integer
                ' Matching is by ControlID rather than by object, so pCD may be a different
                ' instance carrying the same ID; if no ID matches, nothing is removed and no
                ' message is shown.
                For iCD = 0 To fd.Controls.Count - 1   'Scan the controls list on the form
                    cCD = fd.Controls(iCD)
                    If cCD.ControlID = pCD.ControlID Then       'find one that matches the incoming ID
                        Dim msg As MsgBoxResult
                        msg = MsgBox("Are you sure you want to remove control '" & pCD.Name & "'", MsgBoxStyle.YesNo, "Delete control '" & pCD.Name & "'")
                        ' Any answer but Yes leaves the list unchanged.
                        If msg <> MsgBoxResult.Yes Then Exit For
                        fd.Controls.RemoveAt(iCD)
                        ' Returning straight after RemoveAt matters because the For bound was
                        ' fixed at the old count, so continuing would read one index past the
                        ' shortened list.
                        Return
                    End If
                Next
            Else
                reportAppError("Invalid form ID in Control when deleting - " & pCD.Name, "")
                Return
            End If
        Catch ex As Exception
            reportException("Manage forms - PleaseDeleteCDForMe exception ", ex.ToString)
        End Try
    End Sub

    Private Function AddCD2CurrentFD(ByVal myNewCD As Object) As Boolean
        'Doesn't have to add to the CD, automatically adds to the list contained in the Form Definition
        Try
            Dim fd As FormDefinition
            fd = myPanel.FP_FormDefinition
            ' Any failure, including a Nothing myPanel or form definition, is reported and turned
            ' into False rather than thrown.
            fd.Controls.Add(myNewCD)
            Return True
        Catch ex As Exception
            reportException(ex.ToString, "")
            Return False
        End Try
    End Function

End Class

Friend Class boundingbox
    ''' <summary>
    ''' Starting at 20000 for the minimum and 0 for the maximum lets the first update set all four
    ''' edges, as long as definitions lie below 20000 and have positive extents.
    ''' </summary>
    Public Property x1 As Integer = 20000
    Public Property y1 As Integer = 20000
    Public Property x2 As Integer = 0
    Public Property y2 As Integer = 0
    Private StatusStrip As FB_StatusStrip

    Public Sub New(ByVal pStatustrip As FB_StatusStrip)
        StatusStrip = pStatustrip
    End Sub

    ''' <summary>
    ''' Grows the box to cover pCD. Example: x 10, width 30, y 5 and height 15 give 10–40 by 5–20; a
    ''' later x 50 with width 10 only raises x2 to 60.
    ''' </summary>
    Protected Friend Sub update(ByVal pCD As ControlDefinition)
        Try
            If pCD Is Nothing Then
                Return
            End If
            If pCD.x < Me.x1 Then Me.x1 = pCD.x
            If pCD.x + pCD.width > Me.x2 Then Me.x2 = pCD.x + pCD.width
            If pCD.y < Me.y1 Then Me.y1 = pCD.y
            If pCD.y + pCD.height > Me.y2 Then Me.y2 = pCD.y + pCD.height
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows x1, y1 and the width and height between the corners, then calls
    ''' eaFormsPanelEvents.DataToSaveFlag. Without any prior update the box shows W = -20000 and H =
    ''' -20000.
    ''' </summary>
    Protected Friend Sub output()
        Try
            StatusStrip.tsslbC.Text = "Control group"
            StatusStrip.tsslbX.Text = "X = " & Me.x1.ToString
            StatusStrip.tsslbY.Text = "Y = " & Me.y1.ToString
            StatusStrip.tsslbW.Text = "W = " & (Me.x2 - Me.x1).ToString
            StatusStrip.tsslbH.Text = "H = " & (Me.y2 - Me.y1).ToString
            eaFormsPanelEvents.DataToSaveFlag()
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub
End Class

''' <summary>
''' Holds one control's handle and bounds; the constructor takes height before width, matching how
''' the edit handlers pass c.height, c.width.
''' </summary>
Friend Class ControlInfo
    Public handle As System.IntPtr
    Public x As Integer
    Public y As Integer
    Public h As Integer
    Public w As Integer
    Public Sub New(ByVal pHandle As System.IntPtr, ByVal px As Integer, ByVal py As Integer, ByVal ph As Integer, ByVal pw As Integer)
        handle = pHandle
        x = px
        y = py
        h = ph
        w = pw
    End Sub
End Class
