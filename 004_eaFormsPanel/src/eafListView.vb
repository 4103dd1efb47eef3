Imports System.Windows.Forms

''' <summary>
''' Wraps a full-row-select list view so the panel's shared handler gets its mouse input as if it
''' came from this control.
''' </summary>
Public Class eafListView

    Public Property myToolTip As String = ""
    Public Property Textalign As Integer
    Friend Property myCD As eaFormsLibrary.ControlDefinition
    Public Property myRS As RMCH
    Public Property Selected As Boolean = False

    Private Sub eaformsButton_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Read once at load, so myToolTip must be set before the control is shown.
        ToolTip1.SetToolTip(ListView, myToolTip)
        ToolTip1.ShowAlways = True
        ListView.FullRowSelect = True
    End Sub

    ''' <summary>
    '''   Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub New(ByVal pCD As eaFormsLibrary.ControlDefinition)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        myCD = pCD

    End Sub


    ''' <summary>
    '''   DOWN
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rtb_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView.MouseDown
        ' Shifts the point from list view coordinates into this control's. A press at (10, 5) with
        ' the list view at (0, 0) arrives as (10, 5).
        Dim mMouseEventArgs As New MouseEventArgs(e.Button, e.Clicks, e.Location.X + sender.location.x, e.Location.Y + sender.location.y, e.Delta)
        ' Until myRS is assigned, mouse input is ignored.
        If myRS IsNot Nothing Then
            myRS.mControl_MouseDown(Me, mMouseEventArgs)
        End If
    End Sub

    ''' <summary>
    '''   LEAVE
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rtb_MouseLeave(sender As Object, e As System.EventArgs) Handles ListView.MouseLeave
        If myRS IsNot Nothing Then
            myRS.mControl_MouseLeave(sender.parent, e)
        End If
    End Sub

    ''' <summary>
    '''   MOVE
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rtb_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView.MouseMove
        Dim mMouseEventArgs As New MouseEventArgs(e.Button, e.Clicks, e.Location.X + sender.location.x, e.Location.Y + sender.location.y, e.Delta)
        If myRS IsNot Nothing Then
            myRS.mControl_MouseMove(sender.parent, mMouseEventArgs)
        End If
    End Sub

End Class
