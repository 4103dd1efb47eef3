' Declares the shared members an implementing control exposes: Windows Forms geometry, cursor,
' color and drawing members, plus a Selected flag and an associated
' eaFormsLibrary.ControlDefinition.
Imports System.Windows.Forms


Friend Interface I_FB_Control

    Property BackColor As System.Drawing.Color
    Property Selected As Boolean

    Property myCD As eaFormsLibrary.ControlDefinition
    ReadOnly Property handle As IntPtr

    Property Width As Integer
    Property Height As Integer
    Property Left As Integer
    Property Top As Integer
    Property Cursor As System.Windows.Forms.Cursor
    Property Location As System.Drawing.Point

    Function CreateGraphics() As System.Drawing.Graphics
    Sub RefreshControl()
    Sub Refresh()
    Sub updateCDFromControl()
    ''' <summary>
    ''' The parameter order follows Control.SetBounds, where the BoundsSpecified flags name which of
    ''' the four values apply.
    ''' </summary>
    Sub setBounds(p1 As Integer, p2 As Integer, p3 As Integer, p4 As Integer, p5 As System.Windows.Forms.BoundsSpecified)
    Sub setBounds(p1 As Integer, p2 As Integer, p3 As Integer, p4 As Integer)

End Interface
