' Wraps a Windows Forms check box so the form builder can handle it through I_FB_Control, like the
' other control wrappers. A ControlDefinition held in myCD sets how the control looks.
' refreshControl copies the definition's text, colours, font, bounds, anchor and tab order onto
' the control. updateCDFromControl writes the current size and position back, so the definition
' follows moves and resizes. Each refresh also creates a new RMCH bound to the control, and
' mouse-leave and mouse-up events are passed to it along with the parent container. The
' constructor that takes a ToolTip runs the full setup. The other two leave the control
' unconfigured until refreshControl is called, and the parameterless one leaves myCD as Nothing.
Imports VelriNex.ColourConversions
Imports PririLia.VELVIVANLogForm
Imports eaFormsLibrary
Imports eaFormsLibrary.Control_support_functions
Imports VelriNex.TaggedValueFunctions

Friend Class eafCheckBox
    Inherits System.Windows.Forms.CheckBox
    Implements I_FB_Control

    ''' <summary>
    ''' Updated from Checked on every check-state change. Writing this property does not change
    ''' Checked.
    ''' </summary>
    Private _myCheckbox As Boolean
    Private _myToolTip As String
    Private _myTextalign As Integer

    ''' <summary>
    ''' Holds the RMCH that refreshControl creates, and gets a new one on every refresh. It is
    ''' Nothing until the first refresh, which is why the mouse handlers test it first.
    ''' </summary>
    Private _myRS As RMCH
    Private _myCD As ControlDefinition
    Private _Selected As Boolean
    Private _BackColor As Drawing.Color

    '_____________________________________________________
    ' define the properties
    Property myCheckbox() As Boolean
        Get
            Return _myCheckbox
        End Get
        Set(ByVal value As Boolean)
            _myCheckbox = value
        End Set
    End Property
    '_____________________________________________________
    Property myToolTip() As String
        Get
            Return _myToolTip
        End Get
        Set(ByVal value As String)
            _myToolTip = value
        End Set
    End Property
    '_____________________________________________________
    Property myTextalign() As Integer
        Get
            Return _myTextalign
        End Get
        Set(ByVal value As Integer)
            _myTextalign = value
        End Set
    End Property
    '_____________________________________________________
    Property myRS() As RMCH
        Get
            Return _myRS
        End Get
        Set(ByVal value As RMCH)
            _myRS = value
        End Set
    End Property
    '_____________________________________________________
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
    ''' The colour is kept in _BackColor and read back from there. This property does not assign the
    ''' base control's own BackColor.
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
    ''' Private, so code outside the class reaches it only through I_FB_Control. Inside the class,
    ''' Location assignments pass through here to the base control.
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

    Friend Overloads Sub SetBounds(ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As Integer, ByVal p4 As Integer, ByVal p5 As System.Windows.Forms.BoundsSpecified) Implements I_FB_Control.setBounds
        MyBase.SetBounds(p1, p2, p3, p4, p5)
    End Sub

    Friend Overloads Sub SetBounds(ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As Integer, ByVal p4 As Integer) Implements I_FB_Control.setBounds
        MyBase.SetBounds(p1, p2, p3, p4)

    End Sub

    '__________________________________________________________________________________
    ' define constructor
    Friend Sub New(ByVal pCD As ControlDefinition)
        ' Only stores pCD. The control keeps its default look until refreshControl runs.
        myCheckbox = False
        myToolTip = ""
        myCD = pCD
    End Sub

    Friend Sub New()
        myCheckbox = False
        myToolTip = ""
    End Sub

    '__________________________________________________________________________________
    ' new constructor
    Friend Sub New(ByVal pCD As ControlDefinition, ByRef pTT As System.Windows.Forms.ToolTip)
        ' Does the full setup in order: clears the selection, keeps the definition, attaches the
        ' tooltip, then applies the definition. The control is ready once construction ends.
        Me.myCheckbox = False
        myToolTip = ""
        Try

            Selected = False
            myCD = pCD

            ' The tooltip text comes from pCD.ToolTip, so a Nothing pCD fails here and the
            ' exception is reported, not thrown. With a Nothing pTT this step is skipped and the
            ' failure happens inside refreshControl instead.
            If Not pTT Is Nothing Then
                pTT.SetToolTip(Me, pCD.ToolTip)
            End If
            refreshControl()
        Catch ex As System.Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    '_____________________________________________________
    Friend Sub refreshControl() Implements I_FB_Control.RefreshControl
        ' Any exception, including one from a Nothing myCD, is reported and skips the remaining
        ' assignments. Properties after the failing step keep their earlier values.
        Try
            Name = myCD.Value
            ' An empty definition text falls back to Value formatted for display. So a definition
            ' with Text "" still gets a caption derived from its Value.
            Text = If(myCD.Text <> "", myCD.Text, FormatTaggedValueToDisplay(myCD.Value))

            ' FromArgb with alpha 255 and a Color keeps the red, green and blue returned by
            ' setControlColor but forces full opacity, whatever alpha the stored colour has.
            BackColor = Color.FromArgb(255, setControlColor(myCD.BackColor))
            ForeColor = Color.FromArgb(255, setControlColor(myCD.ForeColor))
            Font = myCD.Font
            Size = New System.Drawing.Size(myCD.width, myCD.height)
            Location = New System.Drawing.Point(myCD.x, myCD.y)
            AutoSize = myCD.Autosize
            Enabled = myCD.Enabled
            ' Anchor is applied only while the shared EnableAnchor flag is set. Otherwise the
            ' control keeps the anchor it already had.
            If FB_StatusStrip.EnableAnchor Then
                Anchor = setAnchorValue(myCD.Anchor)
            End If
            AllowDrop = myCD.AllowDrop
            TabIndex = myCD.TabOrder

            TextAlign = getTextAlignLabel(myCD.TextAlign)
            TabIndex = myCD.TabOrder

            ' A definition with no image leaves any earlier background image in place.
            If Not myCD.BackImage Is Nothing Then
                BackgroundImage = myCD.BackImage
                BackgroundImageLayout = ImageLayout.Stretch
            End If
            myRS = New RMCH(Me)

        Catch ex As System.Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    '_____________________________________________________
    Private Sub CheckBox_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CheckStateChanged
        'controls the state change
        Try
            ' Exceptions here are swallowed silently, unlike the other methods, which report them.
            myCheckbox = Checked
        Catch ex As System.Exception
        End Try
    End Sub

    Public Overrides Sub Refresh() Implements I_FB_Control.Refresh
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' Reverses only the bounds part of refreshControl. Height, width, x and y are written back;
    ''' changes to text, colours or font made on the control are not copied into myCD.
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

    Private Sub CheckBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        If Not myRS Is Nothing Then
            ' sender is this control, so sender.parent is its container. The member access is
            ' late-bound because sender is typed Object.
            myRS.mControl_MouseLeave(sender.parent, e)
        End If
    End Sub

    Private Sub CheckBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If Not myRS Is Nothing Then
            myRS.mControl_MouseUp(sender.parent, e)
        End If
    End Sub


End Class
