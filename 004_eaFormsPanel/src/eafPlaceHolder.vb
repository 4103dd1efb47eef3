Imports System.Windows.Forms

''' <summary>
''' Shows the control definition's name in a label that fills the control. Mouse input goes to the
''' panel's shared handler.
''' </summary>
Friend Class eafPlaceHolder

    Public Property myToolTip As String = ""
    Public Property myCD As eaFormsLibrary.ControlDefinition
    Public Property myRS As RMCH

    Private Sub eaformsTextBox_Load(sender As Object, e As EventArgs) Handles Me.Load
        ToolTip1.SetToolTip(Label, myToolTip)
        ToolTip1.ShowAlways = True
        ' myCD must be set by load time, or this throws.
        Label.Text = myCD.Name
    End Sub


    ''' <summary>
    '''   Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal pCD As eaFormsLibrary.ControlDefinition)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        myCD = pCD

    End Sub

#Region "Control events"

    ''' <summary>
    '''   LEAVE
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Label_MouseLeave(sender As Object, e As System.EventArgs) Handles Label.MouseLeave
        If myRS IsNot Nothing Then
            ' sender.parent is this control, so the handler sees the placeholder rather than its
            ' label.
            myRS.mControl_MouseLeave(sender.parent, e)
        End If
    End Sub

    ''' <summary>
    '''   MOVE
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Label_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Label.MouseMove
        If myRS IsNot Nothing Then
            ' Unlike the list view, the point is passed unshifted, in label coordinates.
            myRS.mControl_MouseMove(sender.parent, e)
        End If
    End Sub

    ''' <summary>
    '''   UP
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Label_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Label.MouseUp
        If myRS IsNot Nothing Then
            myRS.mControl_MouseUp(sender.parent, e)
        End If
    End Sub

#End Region

End Class
