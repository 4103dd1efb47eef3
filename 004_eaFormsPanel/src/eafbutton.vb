' Wraps a Windows Forms button for the form builder through I_FB_Control, with a ControlDefinition
' in myCD setting its look. RefreshControl copies text, alignment, colours, font, bounds, anchor,
' tab order and background image from the definition and creates a new RMCH for the button.
' updateCDFromControl writes the size and position back. A Resize handler also keeps the
' definition's width and height in step with the button on every resize, including the resizes
' RefreshControl itself causes. SetBoundsCore is overridden to reapply the location after each
' bounds change, guarded by a re-entry flag.
Imports System.Drawing
Imports System.ComponentModel

Imports PririLia.VELVIVANLogForm
Imports VelriNex.ColourConversions
Imports eaFormsLibrary
Imports eaFormsLibrary.Control_support_functions
Imports System.Windows.Forms


Friend Class eafbutton
    Inherits System.Windows.Forms.Button
    Implements I_FB_Control

    Private _myCD As ControlDefinition
    Private _Selected As Boolean
    ''' <summary>
    ''' Replaced by a new RMCH on each RefreshControl call; Nothing until then.
    ''' </summary>
    Private _myRS As RMCH
    Private _myToolTip As String
    Private _myButtonAction As String
    Private _BackColor As Drawing.Color

    'the properties
    Property myCD() As ControlDefinition Implements I_FB_Control.myCD
        Get
            Return _myCD
        End Get
        Set(ByVal value As ControlDefinition)
            _myCD = value
        End Set
    End Property


    Property Selected() As Boolean Implements I_FB_Control.Selected
        Get
            Return _Selected
        End Get
        Set(ByVal value As Boolean)
            _Selected = value
        End Set
    End Property

    '_________________________________________________________________________
    Property myRS() As RMCH
        Get
            Return _myRS
        End Get
        Set(ByVal value As RMCH)
            _myRS = value
        End Set
    End Property


    '_________________________________________________________________________
    Property myToolTip() As String
        Get
            Return _myToolTip
        End Get
        Set(ByVal value As String)
            _myToolTip = value
        End Set
    End Property

    Property myButtonAction() As String
        Get
            Return _myButtonAction
        End Get
        Set(ByVal value As String)
            _myButtonAction = value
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
    ''' Private, so outside code reaches it only through I_FB_Control. Me.Location in RefreshControl
    ''' goes through it.
    ''' </summary>
    Private Shadows Property Location() As System.Drawing.Point Implements I_FB_Control.Location
        Get
            Return MyBase.Location
        End Get
        Set(ByVal value As System.Drawing.Point)
            MyBase.Location = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the colour in _BackColor. The base button's BackColor is not assigned here.
    ''' </summary>
    Public Overrides Property BackColor() As Drawing.Color Implements I_FB_Control.BackColor
        Get
            Return _BackColor
        End Get
        Set(ByVal value As Drawing.Color)
            _BackColor = value
        End Set
    End Property

    Public Shadows Function CreateGraphics() As Graphics Implements I_FB_Control.CreateGraphics
        Return MyBase.CreateGraphics
    End Function

    Sub setBounds(ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As Integer, ByVal p4 As Integer, ByVal p5 As BoundsSpecified) Implements I_FB_Control.setBounds
        MyBase.SetBounds(p1, p2, p3, p4, p5)
    End Sub

    Sub setBounds(ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As Integer, ByVal p4 As Integer) Implements I_FB_Control.setBounds
        MyBase.SetBounds(p1, p2, p3, p4)
    End Sub

    '_______________________________________________________________________________
    Friend Sub New()
        myToolTip = ""
        myButtonAction = ""
    End Sub

    '_______________________________________________________________________________
    Friend Sub New(ByVal pCD As ControlDefinition)
        ' Only stores pCD. The button shows its defaults until RefreshControl runs.
        myToolTip = ""
        myButtonAction = ""


        myCD = pCD
    End Sub

    '_______________________________________________________________________________
    Friend Sub New(ByVal pCD As ControlDefinition, ByRef pTooltip As System.Windows.Forms.ToolTip)

        ' Full setup: clears the selection, keeps the definition, attaches the tooltip from
        ' pCD.ToolTip when pTooltip is given, then applies the definition. Exceptions are
        ' reported, not thrown.
        myToolTip = ""
        myButtonAction = ""
        Try



            Selected = False
            myCD = pCD

            If Not pTooltip Is Nothing Then
                pTooltip.SetToolTip(Me, pCD.ToolTip)
            End If
            RefreshControl()
        Catch ex As System.Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    '_____________________________________________________________________
    Public Sub RefreshControl() Implements I_FB_Control.RefreshControl
        ' An exception, for example from a Nothing myCD, is reported and skips all later steps.
        Try


            Name = myCD.Value

            ' An empty Text falls back to the definition's Name. For example, Text "" with Name
            ' "btnOk" shows "btnOk".
            Text = If(myCD.Text <> "", myCD.Text, myCD.Name)
            TextAlign = getTextAlignLabel(myCD.TextAlign)
            ' Alpha 255 makes the colour from setControlColor fully opaque.
            Me.BackColor = Color.FromArgb(255, setControlColor(myCD.BackColor))
            Me.ForeColor = Color.FromArgb(255, setControlColor(myCD.ForeColor))
            Font = myCD.Font
            ' Setting Size raises Resize, whose handler writes the same width and height back into
            ' myCD. If AutoSize then grows the button to fit its text, that larger size is written
            ' into myCD as well, replacing the defined width.
            Me.Size = New System.Drawing.Size(myCD.width, myCD.height)
            Me.Location = New System.Drawing.Point(myCD.x, myCD.y)


            AutoSize = myCD.Autosize
            Enabled = myCD.Enabled
            ' Anchor is applied only while the shared EnableAnchor flag is true.
            If FB_StatusStrip.EnableAnchor Then
                Me.Anchor = setAnchorValue(myCD.Anchor)
            End If
            AllowDrop = myCD.AllowDrop
            TabIndex = myCD.TabOrder

            ' A definition without an image leaves any earlier background image unchanged.
            If Not myCD.BackImage Is Nothing Then
                BackgroundImage = myCD.BackImage
                BackgroundImageLayout = ImageLayout.Stretch
            End If

            myRS = New RMCH(Me)


        Catch ex As System.Exception
            reportException(ex.ToString, "")
        End Try
    End Sub
    '_____________________________________________________________________
    Public Overrides Sub Refresh() Implements I_FB_Control.Refresh
        MyBase.Refresh()

    End Sub

    '_____________________________________________________________________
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

    ''' <summary>
    ''' Writes the new size into myCD on each resize. While myCD is Nothing, as after the
    ''' parameterless constructor, the exception is reported. sender is this button, accessed
    ''' late-bound.
    ''' </summary>
    Private Sub eafButton__Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            myCD.height = sender.height
            myCD.width = sender.width

        Catch ex As Exception
            reportException("eaflabel Resize End exception ", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' True only during the Location reassignment in SetBoundsCore, so the nested call it causes
    ''' can recognise itself.
    ''' </summary>
    Private inBounds As Boolean
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
        ' Runs first on every call, the nested one included, so the base bounds are always
        ' applied.
        MyBase.SetBoundsCore(x, y, width, height, specified)
        ' Under Mono the layout this move starts comes back here; the flag ends the loop.
        If inBounds Then Exit Sub
        inBounds = True
        ' Reapplies the location from x and y whatever specified holds. The nested SetBoundsCore
        ' call this causes returns after its base call because inBounds is True.
        MyBase.Location = New System.Drawing.Point(x, y)
        inBounds = False
    End Sub
End Class
