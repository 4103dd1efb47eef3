Imports System.Reflection
Imports Xunit
Imports eaFormsLibrary
Imports eaFormsPanel

' The design surface over one form definition, driven as the designer drives it: a click, then a
' context menu item (its handler), RMCH's mouse handling, and dialogs answered as a user would.
Public Class eaFormsPanelTests

    Private Shared Function NewPanel(fd As FormDefinition) As FB_Panel
        ' The host form is sized to the definition's width and height and shown, so the panel gets
        ' a real window and the host appears in Application.OpenForms, where Choose looks for
        ' dialogs.
        Dim host As New Form With {.ClientSize = New Size(fd.Width, fd.Height)}
        ' The panel starts from an empty string list and new settings, so no state carries over
        ' from one test to the next.
        Dim p As New FB_Panel(New EA.Repository, FB_Panel.PanelType.Form, fd, False, New List(Of String), FB_StatusStrip.getStatusStrip, New FB_Settings)
        host.Controls.Add(p)
        host.Show()
        Return p
    End Function

    Private Shared Sub Invoke(target As Object, name As String, ParamArray args As Object())
        ' Only non-public instance methods are searched, so a public or misspelt name yields
        ' Nothing and the call fails with a NullReferenceException; exceptions thrown by the
        ' handler arrive wrapped in a TargetInvocationException.
        target.GetType.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Sub

    ' Runs a menu item's handler, answering each dialog it opens with pAnswer.
    Private Shared Sub Choose(target As Object, handler As String, Optional pAnswer As DialogResult = DialogResult.OK)
        ' The timer ticks on the UI thread while the handler waits in a dialog's modal loop;
        ' without it the dialog would block the test forever.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' OpenForms is copied with ToList because closing a dialog during
                               ' the loop would change the collection being read.
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   ' Setting DialogResult on a modal form closes it with that
                                   ' answer; the host form is not modal, so it stays open.
                                   If f.Modal Then f.DialogResult = pAnswer
                               Next
                           End Sub
        t.Start()
        Invoke(target, handler, Nothing, EventArgs.Empty)
        ' Disposing once the handler has returned stops the ticks, so a later dialog is not
        ' answered by a leftover timer.
        t.Dispose()
    End Sub

    Private Shared Sub ClickAt(p As FB_Panel, x As Integer, y As Integer)
        ' OnMouseClick is protected, so it is reached by reflection; the click position is where
        ' the next Add menu handler places its control.
        Invoke(p, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    Private Shared Function Mouse(b As MouseButtons, x As Integer, y As Integer) As MouseEventArgs
        Return New MouseEventArgs(b, 1, x, y, 0)
    End Function

    ' A text box and a button added at (30, 40), then at (200, 100).
    Private Shared Function PanelWithTwo(fd As FormDefinition) As FB_Panel
        Dim p As FB_Panel = NewPanel(fd)
        ' Each add handler uses the last click point: the text box lands at (30, 40) and the
        ' button at (200, 100).
        ClickAt(p, 30, 40)
        Choose(p, "SubMenuAddTextBox_Click")
        ClickAt(p, 200, 100)
        Choose(p, "SubMenuAddButton_Click")
        Return p
    End Function

    <Fact>
    Public Sub AddsControlsAtTheClickPointWithDefaultSizes()
        Dim fd As New FormDefinition With {.EAFormType = EAFFormType.Element, .ElementType = "Class"}
        Dim p As FB_Panel = PanelWithTwo(fd)
        ' The check box dialog is cancelled, so no third definition may appear in the assertions
        ' below.
        Choose(p, "SubMenuAddCheckBox_Click", DialogResult.Cancel)
        Dim cds As List(Of ControlDefinition) = fd.Controls.Cast(Of ControlDefinition).ToList
        Assert.Equal({"eaformstextbox", "eaformsbutton"}, cds.Select(Function(c) c.ControlType))
        ' Default sizes are 150 by 20 for the text box and 50 by 20 for the button, with the
        ' top-left corner at the click point.
        Assert.Equal({New Rectangle(30, 40, 150, 20), New Rectangle(200, 100, 50, 20)}, cds.Select(Function(c) New Rectangle(c.x, c.y, c.width, c.height)))
        Assert.Equal(2, p.Controls.OfType(Of I_FB_Control).Count)
    End Sub

    <Fact>
    Public Sub ButtonActionDialogFillsTheActionAndNextForm()
        Dim cd As New ControlDefinition("eaformsbutton", "Data source", "", "", "", 0, 0, 50, 20)
        Dim f As New frmSetButtonAction(New EA.Repository, New FormDefinition With {.EAFormType = EAFFormType.Element, .ElementType = "Class"}, cd, {"Form A"})
        f.Show()
        f.cbButtonAction.SelectedItem = "Next Form"
        f.cbFormNames.SelectedItem = "Form A"
        f.btAdd.PerformClick()
        ' Both Value and Text take the chosen action, NextPlace takes the form name, and the
        ' results are compared as strings so they fit one array.
        Assert.Equal({"Next Form", "Next Form", "Form A", DialogResult.OK.ToString}, {cd.Value, cd.Text, cd.NextPlace, f.DialogResult.ToString})
    End Sub

    <Fact>
    Public Sub MoveAndResizeThroughRMCHLandInTheDefinition()
        Dim p As FB_Panel = PanelWithTwo(New FormDefinition With {.EAFormType = EAFFormType.Element, .ElementType = "Class"})
        Dim t As eafTextBox = p.Controls.OfType(Of eafTextBox).Single
        ' A move with no button comes first, so the hit point (40, 10) inside the 150 by 20 box is
        ' read as a move and not a resize.
        t.myRS.mControl_MouseMove(t, Mouse(MouseButtons.None, 40, 10))
        t.myRS.mControl_MouseDown(t, Mouse(MouseButtons.Left, 40, 10))
        t.myRS.mControl_MouseMove(t, Mouse(MouseButtons.Left, 50, 15))
        ' MouseUp with no event arguments ends the drag; a drag of (10, 5) has moved (30, 40) to
        ' (40, 45).
        t.myRS.mControl_MouseUp(t, Nothing)
        Assert.Equal(New Point(40, 45), New Point(t.myCD.x, t.myCD.y))
        ' The point (148, 10) is next to the right edge, so the drag to x 178 sets the width to
        ' 178 while the position stays at (40, 45).
        t.myRS.mControl_MouseMove(t, Mouse(MouseButtons.None, 148, 10))
        t.myRS.mControl_MouseDown(t, Mouse(MouseButtons.Left, 148, 10))
        t.myRS.mControl_MouseMove(t, Mouse(MouseButtons.Left, 178, 10))
        Assert.Equal(New Rectangle(40, 45, 178, 20), New Rectangle(t.myCD.x, t.myCD.y, t.myCD.width, t.myCD.height))
        ' The top edge dragged down past the minimum height leaves the bottom edge in place.
        t.myRS.mControl_MouseUp(t, Nothing)
        ' A drag of 10 pixels down from the top edge would leave 10 of the 20 pixels; the
        ' rectangle is asserted unchanged.
        t.myRS.mControl_MouseMove(t, Mouse(MouseButtons.None, 89, 2))
        t.myRS.mControl_MouseDown(t, Mouse(MouseButtons.Left, 89, 2))
        t.myRS.mControl_MouseMove(t, Mouse(MouseButtons.Left, 89, 12))
        Assert.Equal(New Rectangle(40, 45, 178, 20), New Rectangle(t.myCD.x, t.myCD.y, t.myCD.width, t.myCD.height))
    End Sub

    <Fact>
    Public Sub TextBoxDialogShowsAndClearsTheMandatoryFlag()
        Dim cd As New ControlDefinition("eaformstextbox", "element.Name", "", "", "", 0, 0, 150, 20) With {.Mandatory = True}
        Dim f As New frmSetTextBox(New EA.Repository, New FormDefinition With {.EAFormType = EAFFormType.Element, .ElementType = "Class"}, cd)
        f.Show()
        Assert.True(f.chkMandatory.Checked)
        f.chkMandatory.Checked = False
        f.btAdd.PerformClick()
        Assert.Equal({"False", DialogResult.OK.ToString}, {CStr(cd.Mandatory), f.DialogResult.ToString})
    End Sub

    <Fact>
    Public Sub AlignLeftAndSameWidthLineUpTheSelectionAndUndoRestoresIt()
        Dim p As FB_Panel = PanelWithTwo(New FormDefinition With {.EAFormType = EAFFormType.Element, .ElementType = "Class"})
        Dim t As eafTextBox = p.Controls.OfType(Of eafTextBox).Single
        Dim b As eafbutton = p.Controls.OfType(Of eafbutton).Single
        ' A left click on the text box before both are marked selected lets its RMCH menu act on
        ' the selection.
        t.myRS.mControl_MouseDown(t, Mouse(MouseButtons.Left, 5, 5))
        t.myRS.mControl_MouseUp(t, Nothing)
        t.Selected = True : b.Selected = True ' as Ctrl-clicks leave them
        Choose(t.myRS, "AlignLeft_Click")
        Choose(t.myRS, "SameWidth_Click")
        ' Align left moves the button's x from 200 to the text box's 30 and keeps y at 100; same
        ' width turns 50 into 150.
        Assert.Equal(New Rectangle(30, 100, 150, 20), New Rectangle(b.myCD.x, b.myCD.y, b.myCD.width, b.myCD.height))
        ' The control on screen follows its definition, not only the stored values.
        Assert.Equal(New Point(30, 100), b.Location)
        Choose(t.myRS, "undoLast_Click")
        ' Only the last step is undone: the width goes back to 50 while x stays at 30 from the
        ' alignment.
        Assert.Equal(New Rectangle(30, 100, 50, 20), New Rectangle(b.myCD.x, b.myCD.y, b.myCD.width, b.myCD.height))
    End Sub

    <Fact>
    Public Sub CopyAddsADefinitionAndDeleteRemovesOne()
        Dim fd As New FormDefinition With {.EAFormType = EAFFormType.Element, .ElementType = "Class"}
        Dim p As FB_Panel = PanelWithTwo(fd)
        Dim t As eafTextBox = p.Controls.OfType(Of eafTextBox).Single
        t.myRS.mControl_MouseDown(t, Mouse(MouseButtons.Left, 5, 5))
        Choose(t.myRS, "menuItemCopy_Click")
        Dim copy As ControlDefinition = CType(fd.Controls(2), ControlDefinition)
        ' The copy sits 10 pixels right and down from (30, 40) and gets ControlID 3, after the two
        ' existing controls.
        Assert.Equal({"eaformstextbox", "40,50", "3"}, {copy.ControlType, copy.x & "," & copy.y, CStr(copy.ControlID)})
        Choose(t.myRS, "menuItemDelete_Click", DialogResult.Yes)
        ' The original text box is removed, leaving the button and then the copy in that order.
        Assert.Equal({"eaformsbutton", "eaformstextbox"}, fd.Controls.Cast(Of ControlDefinition).Select(Function(c) c.ControlType))
        Assert.Equal(2, p.Controls.OfType(Of I_FB_Control).Count)
    End Sub

    <Fact>
    Public Sub AfterADeleteAndAnAddDeleteRemovesTheNewControl()
        Dim fd As New FormDefinition With {.EAFormType = EAFFormType.Element, .ElementType = "Class"}
        Dim p As FB_Panel = PanelWithTwo(fd)
        Dim deleteTheTextBox = Sub()
                                   ' The text box is looked up again on each call, since the
                                   ' earlier one is gone; Single fails unless exactly one text box
                                   ' exists.
                                   Dim t As eafTextBox = p.Controls.OfType(Of eafTextBox).Single
                                   t.myRS.mControl_MouseDown(t, Mouse(MouseButtons.Left, 5, 5))
                                   Choose(t.myRS, "menuItemDelete_Click", DialogResult.Yes)
                               End Sub
        deleteTheTextBox()
        ClickAt(p, 30, 200)
        Choose(p, "SubMenuAddTextBox_Click")
        deleteTheTextBox()
        ' The text box added at (30, 200) after the first delete is the one the second delete
        ' removes.
        Assert.Equal({"eaformsbutton"}, fd.Controls.Cast(Of ControlDefinition).Select(Function(c) c.ControlType))
    End Sub
End Class
