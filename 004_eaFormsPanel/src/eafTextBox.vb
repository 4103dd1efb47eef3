' Wraps a Windows Forms text box for the form builder through I_FB_Control, with a
' ControlDefinition in myCD as its source. RefreshControl forces a multi-line, left-aligned box,
' then copies the definition's text, colours, font, bounds, anchor and tab order onto it, creating
' a new RMCH each time. updateCDFromControl sends the size and position back into the definition.
' myText follows the box's Text through the TextChanged handler, so it also picks up the text
' RefreshControl assigns. Only the constructor taking a ToolTip applies the definition; the others
' set multi-line and left alignment and leave the rest at defaults.
Imports VelriNex.ColourConversions
Imports PririLia.VELVIVANLogForm
Imports eaFormsLibrary
Imports eaFormsLibrary.Control_support_functions
Friend Class eafTextBox
    Inherits System.Windows.Forms.TextBox
    Implements I_FB_Control

    '_______________________________________________________
    ' define private parameters
    Private _myText As String
    Public ManFlag As Boolean

    Private _myTextalign As Integer

    Private _myReadonly As Boolean

    ''' <summary>
    ''' Replaced on each RefreshControl call, and Nothing before the first one.
    ''' </summary>
    Private _myRS As RMCH

    Private _myCD As ControlDefinition
    Private _Selected As Boolean
    Private _BackColor As Drawing.Color

    '______________________________________________________________
    'define properties
    Property myText() As String
        Get
            Return _myText
        End Get
        Set(ByVal value As String)
            _myText = value
        End Set
    End Property
    '______________________________________________________________
    Property myTextalign() As Integer
        Get
            Return _myTextalign
        End Get
        Set(ByVal value As Integer)
            _myTextalign = value
        End Set
    End Property
    '______________________________________________________________
    Property myReadonly() As Boolean
        Get
            Return _myReadonly
        End Get
        Set(ByVal value As Boolean)
            _myReadonly = value
        End Set
    End Property

    '_______________________________________________________________
    Property myRS() As RMCH
        Get
            Return _myRS
        End Get
        Set(ByVal value As RMCH)
            _myRS = value
        End Set
    End Property
    '_______________________________________________________________
    Property myCD() As ControlDefinition Implements I_FB_Control.myCD
        Get
            Return _myCD
        End Get
        Set(ByVal value As ControlDefinition)
            _myCD = value
        End Set
    End Property

    '_____________________________________________________
    Property Selected() As Boolean Implements I_FB_Control.Selected
        Get
            Return _Selected
        End Get
        Set(ByVal value As Boolean)
            _Selected = value
        End Set
    End Property

    ''' <summary>
    ''' The colour lives in _BackColor. Setting this property does not assign the base text box's
    ''' BackColor.
    ''' </summary>
    Public Overrides Property BackColor() As Drawing.Color Implements I_FB_Control.BackColor
        Get
            Return _BackColor
        End Get
        Set(ByVal value As Drawing.Color)
            _BackColor = value
        End Set
    End Property

    Public ReadOnly Property handle() As IntPtr Implements I_FB_Control.handle
        Get
            Return MyBase.Handle
        End Get
    End Property

    Public Shadows Property Width() As Integer Implements I_FB_Control.Width
        Get
            Return MyBase.Width
        End Get
        Set(ByVal value As Integer)
            MyBase.Width = value
        End Set
    End Property

    Public Shadows Property Height() As Integer Implements I_FB_Control.Height
        Get
            Return MyBase.Height
        End Get
        Set(ByVal value As Integer)
            MyBase.Height = value
        End Set
    End Property

    Public Shadows Property Top() As Integer Implements I_FB_Control.Top
        Get
            Return MyBase.Top
        End Get
        Set(ByVal value As Integer)
            MyBase.Top = value
        End Set
    End Property

    Public Shadows Property Left() As Integer Implements I_FB_Control.Left
        Get
            Return MyBase.Left
        End Get
        Set(ByVal value As Integer)
            MyBase.Left = value
        End Set
    End Property

    Public Shadows Property Cursor() As System.Windows.Forms.Cursor Implements I_FB_Control.Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(ByVal value As System.Windows.Forms.Cursor)
            MyBase.Cursor = value
        End Set
    End Property
    ''' <summary>
    ''' Private, so outside code reaches it only through I_FB_Control. RefreshControl's Location
    ''' assignment uses it.
    ''' </summary>
    Private Shadows Property Location() As System.Drawing.Point Implements I_FB_Control.Location
        Get
            Return MyBase.Location
        End Get
        Set(ByVal value As System.Drawing.Point)
            MyBase.Location = value
        End Set
    End Property

    Public Shadows Function CreateGraphics() As Graphics Implements I_FB_Control.CreateGraphics
        Return MyBase.CreateGraphics
    End Function

    Public Shadows Sub setBounds(ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As Integer, ByVal p4 As Integer, ByVal p5 As System.Windows.Forms.BoundsSpecified) Implements I_FB_Control.setBounds
        MyBase.SetBounds(p1, p2, p3, p4, p5)
    End Sub

    Public Shadows Sub setBounds(ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As Integer, ByVal p4 As Integer) Implements I_FB_Control.setBounds
        MyBase.SetBounds(p1, p2, p3, p4)

    End Sub
    '___________________________________________________________________________
    ' define constructors
    Friend Sub New(ByVal pCD As ControlDefinition)
        myText = ""
        ManFlag = False
        myCD = pCD
        ' Multiline and alignment are set here as well as in RefreshControl, so a box built with
        ' this constructor is already multi-line before any refresh.
        Multiline = True
        TextAlign = HorizontalAlignment.Left
    End Sub
    '___________________________________________________________________________
    Friend Sub New()
        myText = ""
        ManFlag = False
        Multiline = True
        TextAlign = HorizontalAlignment.Left
    End Sub
    '___________________________________________________________________________
    ' define alternative constructors
    Friend Sub New(ByVal pCD As ControlDefinition, ByRef pTT As System.Windows.Forms.ToolTip)
        ' Does not set Multiline itself; RefreshControl, called at the end, does. A Nothing pCD
        ' together with a non-Nothing pTT fails at pCD.ToolTip, and that exception is reported.
        myText = ""
        ManFlag = False
        Try

            Selected = False
            myCD = pCD

            If Not pTT Is Nothing Then
                pTT.SetToolTip(Me, pCD.ToolTip)
            End If
            RefreshControl()
        Catch ex As System.Exception
            reportException(ex.ToString, "")
        End Try
    End Sub
    '_____________________________________________________
    Public Sub RefreshControl() Implements I_FB_Control.RefreshControl
        ' A reported exception, such as one from a Nothing myCD, skips every later assignment.
        Try
            ' Multiline is set before Size so the height from myCD can take effect. A single-line
            ' text box with AutoSize keeps a height based on its font.
            Multiline = True
            TextAlign = System.Windows.Forms.HorizontalAlignment.Left

            Name = myCD.Value

            ' Text is taken as it is, with no fallback, so an empty definition text leaves the box
            ' empty. The assignment raises TextChanged, which copies the text into myText.
            Text = myCD.Text
            ' Alpha 255 makes the colour from setControlColor fully opaque.
            BackColor = Color.FromArgb(255, setControlColor(myCD.BackColor))
            ForeColor = Color.FromArgb(255, setControlColor(myCD.ForeColor))
            Font = myCD.Font

            Size = New System.Drawing.Size(myCD.width, myCD.height)
            Location = New System.Drawing.Point(myCD.x, myCD.y)
            AutoSize = myCD.Autosize
            Enabled = myCD.Enabled
            ' Anchor is applied only while the shared EnableAnchor flag is true.
            If FB_StatusStrip.EnableAnchor Then
                Anchor = setAnchorValue(myCD.Anchor)
            End If
            AllowDrop = myCD.AllowDrop
            If myCD.TabOrder > 0 Then
                TabIndex = myCD.TabOrder
            End If
            ' The border style uses the fixed argument 0, not a value from myCD, so every refresh
            ' gives the same border.
            BorderStyle = getBorderStyleInControl(0)

            ' TabIndex always ends as myCD.TabOrder. A negative TabOrder makes the setter throw;
            ' that is reported, and myRS is then not replaced.
            TabIndex = myCD.TabOrder
            myRS = New RMCH(Me)
        Catch ex As System.Exception
            reportException(ex.ToString, "")
        End Try
    End Sub
    '_____________________________________________________
    Private Sub Textbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        ' Keeps myText equal to Text after every change, whether typed or assigned in code.
        Me.myText = Text
    End Sub

    Public Overrides Sub Refresh() Implements I_FB_Control.Refresh
        MyBase.Refresh()

    End Sub

    ''' <summary>
    ''' Only size and position go back into myCD. The typed text stays in Text and myText.
    ''' </summary>
    Public Sub updateCDFromControl() Implements I_FB_Control.updateCDFromControl
        Try
            myCD.height = Height
            myCD.width = Width
            myCD.x = Location.X
            myCD.y = Location.Y

        Catch ex As System.Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

End Class
