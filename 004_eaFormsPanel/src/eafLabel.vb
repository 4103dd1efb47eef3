' Wraps a Windows Forms label for the form builder through I_FB_Control, driven by a
' ControlDefinition in myCD. RefreshControl copies the definition's text, colours, font, bounds,
' anchor, tab order, alignment and border style onto the label and creates a new RMCH for it.
' updateCDFromControl writes the label's size and position back into the definition and reapplies
' its background image. Only the constructor that takes a ToolTip performs the whole setup.
' SetBoundsCore is overridden so each bounds change also reapplies the location, with a flag
' guarding against re-entry.
Imports System.Drawing
Imports System.ComponentModel

Imports eaFormsLibrary
Imports VelriNex.ColourConversions
Imports eaFormsLibrary.Control_support_functions
Imports PririLia.VELVIVANLogForm

Friend Class eafLabel
    Inherits System.Windows.Forms.Label
    Implements I_FB_Control


    '___________________________
    ' define private parameters

    Private _myToolTip As String
    Private _myCD As ControlDefinition
    Private _Selected As Boolean
    ''' <summary>
    ''' Replaced by a new RMCH on each RefreshControl call; Nothing until then.
    ''' </summary>
    Private _myRS As RMCH

    Private _BackColor As Drawing.Color

    '____________________________
    ' define the properties
    Property myToolTip() As String
        Get
            Return _myToolTip
        End Get
        Set(ByVal value As String)
            _myToolTip = value
        End Set
    End Property
    '________________________________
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
    '_____________________________________________________
    Property myRS() As RMCH
        Get
            Return _myRS
        End Get
        Set(ByVal value As RMCH)
            _myRS = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the colour in _BackColor and returns it from there. The base label's BackColor is not
    ''' assigned by this property.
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
    ''' Private, so outside code reaches it only through I_FB_Control. The Location assignments in
    ''' RefreshControl go through it to the base control.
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


    '_____________________________________________________
    ' define constructor
    Public Sub New(ByVal pCD As ControlDefinition)
        ' Only stores pCD. The label keeps its default appearance until RefreshControl runs.
        myToolTip = ""
        myCD = pCD
    End Sub

    '_____________________________________________________
    ' define constructor
    Public Sub New()
        myToolTip = ""
    End Sub


    '_____________________________________________________________________
    ' new constructor
    Public Sub New(ByVal pCD As ControlDefinition, ByRef pTT As System.Windows.Forms.ToolTip)
        ' Clears the selection, keeps the definition, and attaches the tooltip text from
        ' pCD.ToolTip when pTT is supplied, then applies the definition. Failures such as a
        ' Nothing pCD are reported, not thrown.
        myToolTip = ""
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
        ' An exception, for example from a Nothing myCD, is reported and skips every later
        ' assignment in this method.
        Try
            Name = myCD.Value

            ' Shows the definition's Name when Text is empty or equals "To remove". For example,
            ' Text "To remove" with Name "lblTitle" displays "lblTitle". Or evaluates both
            ' comparisons.
            Text = If((myCD.Text = "To remove" Or myCD.Text = ""), myCD.Name, myCD.Text)

            ' Alpha 255 forces the colour from setControlColor to be fully opaque.
            BackColor = Color.FromArgb(255, setControlColor(myCD.BackColor))
            ForeColor = Color.FromArgb(255, setControlColor(myCD.ForeColor))

            Font = myCD.Font

            Size = New System.Drawing.Size(myCD.width, myCD.height)
            Location = New System.Drawing.Point(myCD.x, myCD.y)
            AutoSize = myCD.Autosize
            ' Anchor is applied only while the shared EnableAnchor flag is true.
            If FB_StatusStrip.EnableAnchor Then
                Anchor = setAnchorValue(myCD.Anchor)
            End If
            AllowDrop = myCD.AllowDrop
            TabIndex = myCD.TabOrder

            TextAlign = getTextAlignLabel(myCD.TextAlign)
            BorderStyle = getBorderStyleInControl(myCD.BorderStyle)

            If Not myCD.BackImage Is Nothing Then
                BackgroundImage = myCD.BackImage
                BackgroundImageLayout = ImageLayout.Stretch
            End If
            ' Each refresh binds a fresh RMCH to this label.
            myRS = New RMCH(Me)


        Catch ex As System.Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    Public Overrides Sub Refresh() Implements I_FB_Control.Refresh
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' Besides writing size and position back, this reapplies the definition's background image. So
    ''' an image set on myCD after the last refresh appears here without a full refresh.
    ''' </summary>
    Public Sub updateCDFromControl() Implements I_FB_Control.updateCDFromControl
        Try
            myCD.height = Height
            myCD.width = Width
            myCD.x = Location.X
            myCD.y = Location.Y
            If Not myCD.BackImage Is Nothing Then
                BackgroundImage = myCD.BackImage
                BackgroundImageLayout = ImageLayout.Stretch
            End If

        Catch ex As System.Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' True only while SetBoundsCore is reassigning Location, so the nested call that assignment
    ''' triggers can recognise itself.
    ''' </summary>
    Private inBounds As Boolean
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
        ' Runs on every call, the nested one included, so the base bounds are applied before the
        ' re-entry check.
        MyBase.SetBoundsCore(x, y, width, height, specified)
        ' Under Mono the layout this move starts comes back here; the flag ends the loop.
        If inBounds Then Exit Sub
        inBounds = True
        ' The location is reapplied from x and y whatever specified holds. This assignment
        ' re-enters SetBoundsCore, where the True flag makes it return right after the base call.
        MyBase.Location = New System.Drawing.Point(x, y)
        inBounds = False
    End Sub

End Class
