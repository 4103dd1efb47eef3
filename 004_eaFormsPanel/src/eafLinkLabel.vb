' A link label built from a ControlDefinition that opens the definition's Value as a web address
' when it is clicked. It implements I_FB_Control by passing each interface member straight to the
' base Control. The three-argument constructor and RefreshControl map the same definition fields
' onto the control, so a change to one mapping usually needs the same change in the other.
' updateCDFromControl does the reverse and copies the current size and position back into the
' definition. The same Value field becomes both the control's Name and the address opened on
' click.
Imports System.Windows.Forms
Imports System.Drawing

Friend Class eafLinkLabel
    Inherits LinkLabel
    Implements I_FB_Control

    Public Property myToolTip As String = ""
    ''' <summary>
    ''' updateCDFromControl writes size and position into this definition, and RefreshControl reads
    ''' all of its fields back.
    ''' </summary>
    Public Property myCD As eaFormsLibrary.ControlDefinition Implements I_FB_Control.myCD
    Public Property Selected As Boolean Implements I_FB_Control.Selected
    Public Property myRS As RMCH

#Region "Interface I_FB_Control implementation"

    ''' <summary>
    ''' Declared Overrides rather than Shadows, so code that calls through I_FB_Control and code
    ''' that calls through Control reach the same BackColor.
    ''' </summary>
    Public Overrides Property BackColor As System.Drawing.Color Implements I_FB_Control.BackColor
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.BackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Each Shadows member below hides the inherited member of the same name and simply calls it
    ''' through MyBase, so I_FB_Control callers see the base values.
    ''' </summary>
    Public Shadows ReadOnly Property handle As IntPtr Implements I_FB_Control.handle
        Get
            Return MyBase.Handle
        End Get
    End Property

    Public Shadows Property Width As Integer Implements I_FB_Control.Width
        Get
            Return MyBase.Width
        End Get
        Set(ByVal value As Integer)
            MyBase.Width = value
        End Set
    End Property
    Public Shadows Property Height As Integer Implements I_FB_Control.Height
        Get
            Return MyBase.Height
        End Get
        Set(ByVal value As Integer)
            MyBase.Height = value
        End Set
    End Property
    Public Shadows Property Top As Integer Implements I_FB_Control.Top
        Get
            Return MyBase.Top
        End Get
        Set(ByVal value As Integer)
            MyBase.Top = value
        End Set
    End Property
    Public Shadows Property Left As Integer Implements I_FB_Control.Left
        Get
            Return MyBase.Left
        End Get
        Set(ByVal value As Integer)
            MyBase.Left = value
        End Set
    End Property
    Public Shadows Property Cursor As System.Windows.Forms.Cursor Implements I_FB_Control.Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(ByVal value As System.Windows.Forms.Cursor)
            MyBase.Cursor = value
        End Set
    End Property
    ''' <summary>
    ''' Private, so it can be reached only through I_FB_Control.Location; code holding an
    ''' eafLinkLabel uses the inherited Location instead.
    ''' </summary>
    Private Property mylocation As System.Drawing.Point Implements I_FB_Control.Location
        Get
            Return MyBase.Location
        End Get
        Set(ByVal value As System.Drawing.Point)
            MyBase.Location = value
        End Set
    End Property
    Public Shadows Function CreateGraphics() As System.Drawing.Graphics Implements I_FB_Control.CreateGraphics
        Return MyBase.CreateGraphics
    End Function
    Public Shadows Sub setBounds(p1 As Integer, p2 As Integer, p3 As Integer, p4 As Integer, p5 As BoundsSpecified) Implements I_FB_Control.setBounds
        MyBase.SetBounds(p1, p2, p3, p4, p5)
    End Sub

    Public Shadows Sub setBounds(p1 As Integer, p2 As Integer, p3 As Integer, p4 As Integer) Implements I_FB_Control.setBounds
        MyBase.SetBounds(p1, p2, p3, p4)
    End Sub

#End Region

    ''' <summary>
    ''' This constructor and the parameterless one apply no definition values and leave myRS
    ''' Nothing; RefreshControl can apply the values later once myCD is set.
    ''' </summary>
    Public Sub New(ByVal pCD As eaFormsLibrary.ControlDefinition)
        MyBase.New()
        Me.myCD = pCD
    End Sub
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' If any step throws, the exception is logged and the rest is skipped, leaving later properties at
    ''' their defaults and myRS Nothing.
    ''' </summary>
    Public Sub New(ByVal pCD As eaFormsLibrary.ControlDefinition, ByRef pTT As ToolTip)
        MyBase.New()

        Try

            Selected = False
            Me.myCD = pCD

            ' The Click handler reads this same Value as the link address.
            Me.Name = pCD.Value ' assign the object ID to the name for now
            Me.Text = pCD.Name
            ' The alpha is forced to 255, so the colour is fully opaque whatever setControlColor
            ' returns.
            Me.BackColor = Color.FromArgb(255, VelriNex.ColourConversions.setControlColor(pCD.BackColor))
            Me.ForeColor = Color.FromArgb(255, VelriNex.ColourConversions.setControlColor(pCD.ForeColor))
            Me.Font = pCD.Font
            ' Size is applied before AutoSize, so when AutoSize is True the label may resize
            ' itself to fit its text afterwards.
            Me.Size = New Size(pCD.width, pCD.height)
            Me.Location = New Point(pCD.x, pCD.y)
            Me.AutoSize = pCD.Autosize
            Me.Enabled = pCD.Enabled
            ' A LinkLabel starts with one link that covers its whole text; clearing it means the
            ' link is opened by the Click handler below, not through LinkClicked.
            Me.Links.Clear()
            Me.Anchor = eaFormsLibrary.Control_support_functions.setAnchorValue(pCD.Anchor)
            Me.AllowDrop = pCD.AllowDrop
            Me.TabIndex = pCD.TabOrder
            Me.TextAlign = eaFormsLibrary.Control_support_functions.getTextAlignLabel(pCD.TextAlign)
            Me.BorderStyle = eaFormsLibrary.Control_support_functions.getBorderStyleInControl(pCD.BorderStyle)

            ' The tooltip is set only when a ToolTip is supplied; pTT is passed ByRef but never
            ' reassigned.
            If pTT Is Nothing = False Then pTT.SetToolTip(Me, pCD.ToolTip)

            myRS = New RMCH(Me)

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("link label exception", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Reapplies the constructor's mapping from myCD but leaves Selected and the tooltip alone.
    ''' With myCD Nothing the first line throws, and the exception is logged.
    ''' </summary>
    Public Sub RefreshControl() Implements I_FB_Control.RefreshControl

        Try

            Me.Name = myCD.Value ' assign the object ID to the name for now
            Me.Text = myCD.Name
            Me.BackColor = Color.FromArgb(255, VelriNex.ColourConversions.setControlColor(myCD.BackColor))
            Me.ForeColor = Color.FromArgb(255, VelriNex.ColourConversions.setControlColor(myCD.ForeColor))
            Me.Font = myCD.Font
            Me.Size = New Size(myCD.width, myCD.height)
            Me.Location = New Point(myCD.x, myCD.y)
            Me.AutoSize = myCD.Autosize
            Me.Enabled = myCD.Enabled
            Me.Links.Clear()
            Me.Anchor = eaFormsLibrary.Control_support_functions.setAnchorValue(myCD.Anchor)
            Me.AllowDrop = myCD.AllowDrop
            Me.TabIndex = myCD.TabOrder
            Me.TextAlign = eaFormsLibrary.Control_support_functions.getTextAlignLabel(myCD.TextAlign)
            Me.BorderStyle = eaFormsLibrary.Control_support_functions.getBorderStyleInControl(myCD.BorderStyle)

            ' Every refresh replaces myRS with a new RMCH built over this control.
            myRS = New RMCH(Me)

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("link label exception", ex.ToString)
        End Try
    End Sub
    Public Overrides Sub Refresh() Implements I_FB_Control.Refresh
        MyBase.Refresh()
    End Sub
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As System.Windows.Forms.BoundsSpecified)
        MyBase.SetBoundsCore(x, y, width, height, specified)
        MyBase.Location = New Point(x, y)
    End Sub

    Private Sub eafLinkLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

        Try

            ' The handler is attached only to this control's own Click event, so sender is this
            ' instance.
            Dim myctrl As eafLinkLabel = sender
            Dim myCD As eaFormsLibrary.ControlDefinition = myctrl.myCD

            Dim myURL As String = myCD.Value

            Dim linkUri As Uri = Nothing
            ' Only absolute http or https addresses get through: a relative path fails TryCreate,
            ' and an absolute file URI passes TryCreate but fails the scheme check, so both return
            ' without doing anything.
            If Not Uri.TryCreate(myURL, UriKind.Absolute, linkUri) Then Exit Sub
            If linkUri.Scheme <> Uri.UriSchemeHttp AndAlso linkUri.Scheme <> Uri.UriSchemeHttps Then Exit Sub

            ' Process.Start passes the normalised address to the shell, which opens it with the
            ' handler registered for the scheme.
            Process.Start(linkUri.AbsoluteUri)

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("link label exception", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Only height, width and position are written back; text, colours, font and the other mapped
    ''' fields in myCD are left as they are.
    ''' </summary>
    Public Sub updateCDFromControl() Implements I_FB_Control.updateCDFromControl
        Try
            myCD.height = Me.Height
            myCD.width = Me.Width
            myCD.x = Me.Location.X
            myCD.y = Me.Location.Y

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

End Class
