' Adds keyboard editing to designer controls: a KeyDown handler on the wrapped control turns
' Shift+arrow keys into one-pixel moves, exact Control+Space combinations into one-pixel height or
' width changes, and Shift+U into an undo. Each edit method follows the same path. It finds the
' FB_Panel parent if it is not yet known, then acts on the shared selection or, when that is
' empty, on the shared last selected control. It writes each new value into the item's myCd
' definition and then onto the control, and feeds each definition to a boundingbox built on the
' panel's status strip, calling output once. Errors are caught and passed to reportException.
Imports PririLia.VELVIVANLogForm
Imports System.Windows.Forms

Partial Public Class RMCH

    Dim GroupHighlightColor As Color = Color.Yellow
    Dim GroupHandleColor As Brush = Brushes.Orange
    Dim GroupHandleDeselectedColor As Brush = Brushes.Blue
    Dim SingleHighlightcolor As Color = Color.Cyan
    Dim SingleHandleColor As Brush = Brushes.Red
    Dim fillRectangeColor As Brush = Brushes.Aqua
    ''' <summary>
    ''' Declared WithEvents so that assigning it in the constructor connects Manage_eaForms_KeyDown
    ''' through its Handles clause.
    ''' </summary>
    Private WithEvents ourRMCHControl As Control
    Dim MouseDownFlag As Boolean = False
    Dim ControlMouseDownFlag As Boolean = False
    Dim currentEdgeDetected As EdgeEnum = EdgeEnum.None
    Dim zoneMargin As Integer = 3
    Dim zoneEdgeMargin As Integer = 4
    Dim deadZone As Integer = 3
    ''' <summary>
    ''' Field initializers run in declaration order, so deadZone is already 3 here and midZoneX and
    ''' midZoneY both start at 3; later assignments to deadZone do not change them.
    ''' </summary>
    Dim midZoneX As Integer = deadZone
    Dim midZoneY As Integer = deadZone

    Const handleSize As Integer = 8
    Private mouseX As Integer
    Private mouseY As Integer
    Private Const minWidth As Integer = 20
    Private Const minHeight As Integer = 20
    Private Const minBoundary As Integer = 5
    Private newWidth As Integer = 20
    Private newHeight As Integer = 20
    Private PanelWinX1 As Integer = 0
    Private PanelWinX2 As Integer = 0
    Private PanelWinY1 As Integer = 0
    Private PanelWinY2 As Integer = 0
    Private myPanel As FB_Panel
    Private X As Integer = 0
    Private Y As Integer = 0
    Private myMDCD As eaFormsLibrary.ControlDefinition = Nothing
    Const typeButton As String = "eafbutton"
    Const typeCheckBox As String = "eafCheckBox"
    Const typeLabel As String = "eafLabel"
    Const typeLinkLabel As String = "eafLinkLabel"
    Const typeListView As String = "eafListView"
    Const typePlaceHolder As String = "eafPlaceHolder"
    Const typeRelatedElementControl As String = "eaformsRelatedElementControl"
    Const typeTextBox As String = "eafTextBox"
    Const typeRichTextBox As String = "eafRichTextBox"
    Protected Friend lastControlHovered As Control = Nothing

    ''' <summary>
    ''' Shared, so every RMCH instance reads and edits the same selection; when it has any entries
    ''' the edit methods act on the whole list, whichever control received the key.
    ''' </summary>
    Private Shared selectedControls As New ArrayList
    Private Shared lastControlHandle As Integer = 0
    ''' <summary>
    ''' Fallback target when selectedControls is empty; if it is also Nothing, the edit methods add
    ''' Nothing to their list and the member access in the loop throws, which ends in
    ''' reportException.
    ''' </summary>
    Friend Shared lastSelectedControl As Control = Nothing

    Friend Sub New(Control As Control)
        Try
            ourRMCHControl = Control
            ' myPanel is an instance field, so it is always Nothing on entry here; the lookup
            ' succeeds only when the control already has an FB_Panel parent, otherwise setPanel
            ' tries again from the key sender on the first edit.
            If myPanel Is Nothing Then
                If TypeOf Control.Parent Is FB_Panel Then
                    myPanel = Control.Parent
                End If
            End If
        Catch ex As InvalidCastException
            reportException(ex.ToString, "")
        Catch exObj As Exception
            reportException(exObj.ToString, "")
        End Try
    End Sub

    Private Sub Manage_eaForms_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ourRMCHControl.KeyDown
        ' The checks are independent Ifs rather than ElseIf, so each one is tested on every key
        ' press; KeyCode excludes modifiers, which is why Shift is tested separately.
        If e.KeyCode = Keys.U And e.Shift Then
            undoLast_Click(sender, e)
        End If
        If e.Shift And e.KeyCode = Keys.Up Then
            MoveControlsUp(sender, e)
        End If
        If e.Shift And e.KeyCode = Keys.Down Then
            MoveControlsDown(sender, e)
        End If
        If e.Shift And e.KeyCode = Keys.Right Then
            MoveControlsRight(sender, e)
        End If
        If e.Shift And e.KeyCode = Keys.Left Then
            MoveControlsLeft(sender, e)
        End If
        ' KeyData includes the modifiers, so these tests need the exact combined value; any extra
        ' modifier held down makes the comparison fail and nothing resizes.
        If e.KeyData = (Keys.Space Or Keys.Control Or Keys.RButton Or Keys.MButton) Then
            IncreaseControlsHeight(sender, e)
        End If
        If e.KeyData = (Keys.Space Or Keys.Control Or Keys.Back) Then
            DecreaseControlsHeight(sender, e)
        End If
        If e.KeyData = (Keys.Space Or Keys.Control Or Keys.RButton Or Keys.MButton Or Keys.LButton) Then
            IncreaseControlsWidth(sender, e)
        End If
        If e.KeyData = (Keys.Space Or Keys.Control Or Keys.MButton Or Keys.LButton) Then
            DecreaseControlsWidth(sender, e)
        End If
    End Sub

    Private Sub MoveControlsUp(sender As Object, e As EventArgs)
        Try
            If myPanel Is Nothing Then
                setPanel(sender)
            End If
            ' When the selection has entries, controls refers to the shared ArrayList itself, not
            ' a copy.
            Dim controls As New ArrayList

            If selectedControls.Count > 0 Then
                controls = selectedControls
            Else
                controls.Add(lastSelectedControl)
            End If
            ' One bounding box per key press collects every edited definition through update, and
            ' output runs once after the loop.
            Dim bbx As New boundingbox(myPanel.FPStatusStrip)
            For Each fbc In controls
                ' fbc is typed Object, so myCd and its x and y are resolved by late binding; each
                ' list item must be a Control that exposes a myCd definition with those members.
                Dim ctr As Control = fbc
                ' The new y comes from the control's current location, not from myCd, while the
                ' Point takes x from myCd; a control at (40, 30) whose definition holds x 40 ends
                ' at (40, 29).
                fbc.myCd.y = ctr.location.y - 1
                ctr.Location = New Point(fbc.mycd.x, fbc.mycd.y)
                bbx.update(fbc.mycd)
            Next
            bbx.output()
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Takes myPanel from the sender's parent; if the sender fails isValidControlSender or its
    ''' parent is not an FB_Panel, myPanel stays Nothing and the caller's use of
    ''' myPanel.FPStatusStrip throws into the caller's own catch.
    ''' </summary>
    Private Sub setPanel(pSender As Object)
        Try
            If Not Geometry.isValidControlSender(pSender) Then
                Exit Sub
            End If
            If TypeOf pSender.parent Is FB_Panel Then
                myPanel = pSender.Parent
            Else
                info("Failed to find parent panel", VELVIVANLogLevel.Info, "")
            End If
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub MoveControlsDown(sender As Object, e As EventArgs)
        Try
            If myPanel Is Nothing Then
                setPanel(sender)
            End If
            Dim controls As New ArrayList

            If selectedControls.Count > 0 Then
                controls = selectedControls
            Else
                controls.Add(lastSelectedControl)
            End If
            Dim bbx As New boundingbox(myPanel.FPStatusStrip)
            For Each fbc In controls
                Dim ctr As Control = fbc
                ' Down adds one because y grows downward on screen: y 30 becomes 31.
                fbc.myCd.y = ctr.Location.Y + 1
                ctr.Location = New Point(fbc.mycd.x, fbc.mycd.y)
                bbx.update(fbc.mycd)

            Next
            bbx.output()
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub MoveControlsRight(sender As Object, e As EventArgs)
        Try
            If myPanel Is Nothing Then
                setPanel(sender)
            End If
            Dim controls As New ArrayList

            If selectedControls.Count > 0 Then
                controls = selectedControls
            Else
                controls.Add(lastSelectedControl)
            End If
            Dim bbx As New boundingbox(myPanel.FPStatusStrip)
            For Each fbc In controls
                Dim ctr As Control = fbc
                ' Right adds one to x, so x 12 becomes 13; y is written back from myCd.y.
                fbc.myCd.X = ctr.Location.X + 1
                ctr.Location = New Point(fbc.mycd.x, fbc.mycd.y)
                bbx.update(fbc.mycd)

            Next
            bbx.output()
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub MoveControlsLeft(sender As Object, e As EventArgs)
        Try
            If myPanel Is Nothing Then
                setPanel(sender)
            End If
            Dim controls As New ArrayList

            If selectedControls.Count > 0 Then
                controls = selectedControls
            Else
                controls.Add(lastSelectedControl)
            End If
            Dim bbx As New boundingbox(myPanel.FPStatusStrip)
            For Each fbc In controls
                Dim ctr As Control = fbc
                ' Left subtracts one, so x 12 becomes 11, and the definition is updated before the
                ' control is moved.
                fbc.myCd.X = ctr.Location.X - 1
                ctr.Location = New Point(fbc.mycd.x, fbc.mycd.y)
                bbx.update(fbc.mycd)

            Next
            bbx.output()
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub IncreaseControlsHeight(sender As Object, e As EventArgs)
        Try
            If myPanel Is Nothing Then
                setPanel(sender)
            End If
            Dim controls As New ArrayList

            If selectedControls.Count > 0 Then
                controls = selectedControls
            Else
                controls.Add(lastSelectedControl)
            End If
            Dim bbx As New boundingbox(myPanel.FPStatusStrip)
            For Each fbc In controls
                Dim ctr As Control = fbc
                ' Height is read from the control, raised by one, stored in the definition and
                ' then pushed back, so both agree afterwards; location is untouched.
                fbc.myCd.Height = ctr.Height + 1
                ctr.Height = fbc.myCd.Height
                bbx.update(fbc.mycd)

            Next
            bbx.output()
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub DecreaseControlsHeight(sender As Object, e As EventArgs)
        Try
            If myPanel Is Nothing Then
                setPanel(sender)
            End If
            Dim controls As New ArrayList

            If selectedControls.Count > 0 Then
                controls = selectedControls
            Else
                controls.Add(lastSelectedControl)
            End If
            Dim bbx As New boundingbox(myPanel.FPStatusStrip)
            For Each fbc In controls
                Dim ctr As Control = fbc
                ' A control 20 pixels high becomes 19, and bbx then receives the updated
                ' definition.
                fbc.myCd.Height = ctr.Height - 1
                ctr.Height = fbc.myCd.Height
                bbx.update(fbc.mycd)

            Next
            bbx.output()
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub IncreaseControlsWidth(sender As Object, e As EventArgs)
        Try
            If myPanel Is Nothing Then
                setPanel(sender)
            End If
            Dim controls As New ArrayList

            If selectedControls.Count > 0 Then
                controls = selectedControls
            Else
                controls.Add(lastSelectedControl)
            End If
            Dim bbx As New boundingbox(myPanel.FPStatusStrip)
            For Each fbc In controls
                Dim ctr As Control = fbc
                ' Width follows the same read, change, write order as height: 50 becomes 51 on the
                ' definition first and then on the control.
                fbc.myCd.width = ctr.Width + 1
                ctr.Width = fbc.myCd.width
                bbx.update(fbc.mycd)

            Next
            ' Runs once, after every item has been resized, so the box covers all of them.
            bbx.output()
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try

    End Sub

End Class
