' A combo box that paints its own items and can be set so its dropdown list shows nothing usable.
' It also passes mouse leave, move and up events to an optional myRS handler, together with the
' combo box's parent. When disableDropDown is True, opening the list shrinks it to one pixel and
' item painting is skipped. Otherwise the list opens 200 pixels tall and each item is painted as
' its text in ForeColor. Exceptions in the overrides are passed to VELVIVANLogForm.reportException
' and are not rethrown.
Imports System.Windows.Forms
Imports System.Drawing

Friend Class eafComboBox
    Inherits ComboBox

    Public ManFlag As Boolean = False
    ''' <summary>
    ''' Stays Nothing unless a caller assigns it, and while it is Nothing the mouse handlers below
    ''' forward nothing.
    ''' </summary>
    Public Property myRS As RMCH

    Public Property Selected As Boolean = False
    Public Property myCD As eaFormsLibrary.ControlDefinition
    Public Sub New(ByVal pCD As eaFormsLibrary.ControlDefinition)
        MyBase.New()
        ' OwnerDrawFixed makes the base class call OnDrawItem for each visible item, which is the
        ' only place the item text gets painted.
        DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
        Me.myCD = pCD
    End Sub
    Public Sub New()
        MyBase.New()
        DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
    End Sub

    Public Property disableDropDown As Boolean = False

#Region "eaf mods - support scroll disabling narrow combo box dropdowns"

    Protected Overrides Sub OnDropDown(e As System.EventArgs)
        Try
            If disableDropDown = True Then
                ' A one-pixel list still opens, but no item row fits in it, so nothing can be
                ' picked with the mouse.
                DropDownHeight = 1
            Else
                DropDownHeight = 200 ' set the height
            End If
            MyBase.OnDropDown(e)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    Protected Overrides Sub OnDrawItem(e As System.Windows.Forms.DrawItemEventArgs)
        Try
            ' With the dropdown disabled even the background is left unpainted.
            If disableDropDown = True Then Exit Sub

            ' Index is -1 when there is no item to paint, and Items(-1) would throw.
            If e.Index < 0 Then Exit Sub

            MyBase.OnDrawItem(e)
            e.DrawBackground()
            Using br As New SolidBrush(Me.ForeColor)
                ' CStr needs every item to convert to String; if one does not, the exception is
                ' logged and that row keeps only the background already drawn.
                e.Graphics.DrawString(CStr(Me.Items(e.Index)), _
                    Me.Font, br, e.Bounds)
            End Using
            e.DrawFocusRectangle()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub


#End Region





    Private Sub ComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SelectedValueChanged

    End Sub

    Private Sub ComboBox__MouseLeave(sender As Object, e As System.EventArgs) Handles MyBase.MouseLeave
        ' The control's parent is passed instead of the combo box, resolved late-bound at run
        ' time, so myRS receives the container.
        If myRS Is Nothing = False Then myRS.mControl_MouseLeave(sender.parent, e)
    End Sub
    Private Sub ComboBox__MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If myRS Is Nothing = False Then myRS.mControl_MouseMove(sender.parent, e)
    End Sub

    Private Sub ComboBox__MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp

        If myRS Is Nothing = False Then myRS.mControl_MouseUp(sender.parent, e)

    End Sub

End Class
