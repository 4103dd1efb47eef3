''' <summary>
''' Rich text box control for eaForms dialogs and the design surface: a UserControl holding one
''' RichTextBox that fills it. myText and myRTF are the box's plain text and RTF.
''' </summary>
Friend Class eafRichTextBox
    Inherits UserControl

    Private rtb As New RichTextBox With {.Dock = DockStyle.Fill}

    Public Property manflag As Boolean = False
    Public Property myCD As ControlDefinition
    Public Property myFont As Font
    Public Property myToolTip As String = ""
    Public Property Selected As Boolean = False

    Public Sub New()
        Controls.Add(rtb)
    End Sub

    Public Property myText As String
        Get
            Return rtb.Text
        End Get
        Set(ByVal value As String)
            rtb.Text = value
        End Set
    End Property

    Public Property myRTF As String
        Get
            Return rtb.Rtf
        End Get
        Set(ByVal value As String)
            rtb.Rtf = value
        End Set
    End Property
End Class
