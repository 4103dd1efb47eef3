' Provides one shared status strip that shows the selected control's name, position and size, plus
' a button that switches a shared anchoring flag. The constructor is private, so getStatusStrip is
' the only way to get the strip, and it rebuilds the strip after disposal. Callers push values in
' through updateInfo. Listeners of RedrawRequestEvent are told each time the button toggles
' EnableAnchor.
Imports VelriNex
Imports System.Windows.Forms
Imports System.Drawing

Friend Class FB_StatusStrip
    Inherits StatusStrip
    ''' <summary>
    ''' These first instances are replaced in the constructor before any are added to Items.
    ''' </summary>
    Public tsslbC, tsslbY, tsslbX, tsslbW, tsslbH As New ToolStripStatusLabel
    Public btnAnchorManage As New ToolStripButton
    ''' <summary>
    ''' The single instance handed out by getStatusStrip, with classLocker guarding its creation.
    ''' </summary>
    Private Shared theStatusStrip As FB_StatusStrip = Nothing
    Private Shared classLocker As New Object()

    ''' <summary>
    ''' Shared anchoring switch. The constructor resets it to False, so a rebuilt strip starts
    ''' disabled even if the previous one had it enabled.
    ''' </summary>
    Friend Shared EnableAnchor As Boolean = False

    ''' <summary>
    ''' A disposed instance is dropped first so a fresh one gets built. The second Nothing test
    ''' inside SyncLock stops two threads that both saw Nothing from creating two strips. Returns
    ''' Nothing only when an exception is reported.
    ''' </summary>
    Friend Shared Function getStatusStrip() As FB_StatusStrip
        Try
            If Not theStatusStrip Is Nothing Then
                If theStatusStrip.IsDisposed Then
                    theStatusStrip = Nothing
                End If
            End If
            If theStatusStrip Is Nothing Then
                SyncLock classLocker
                    If theStatusStrip Is Nothing Then
                        theStatusStrip = New FB_StatusStrip
                    End If
                End SyncLock
            End If
            Return theStatusStrip
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return Nothing
    End Function

    Private Sub New()
        Try
            btnAnchorManage = New ToolStripButton
            tsslbC = New ToolStripStatusLabel
            tsslbX = New ToolStripStatusLabel
            tsslbY = New ToolStripStatusLabel
            tsslbW = New ToolStripStatusLabel
            tsslbH = New ToolStripStatusLabel
            ' Items are added in this order, so the strip reads button, X, Y, W, H, then the
            ' control name.
            Me.Items.Add(btnAnchorManage)
            Me.Items.Add(tsslbX)
            Me.Items.Add(tsslbY)
            Me.Items.Add(tsslbW)
            Me.Items.Add(tsslbH)
            Me.Items.Add(tsslbC)
            ' Set the colour of the font for the button, add the text and add the on click handler
            btnAnchorManage.ForeColor = Color.Blue
            EnableAnchor = False
            btnAnchorManage.Text = "Anchoring disabled"
            btnAnchorManage.BackColor = Color.SandyBrown
            AddHandler btnAnchorManage.Click, AddressOf AnchorButtonToggle
            ' Set the label for the active component name and initialise text
            tsslbC.Text = "No control selected"
            tsslbC.BorderSides = ToolStripStatusLabelBorderSides.All
            tsslbC.BorderStyle = Border3DStyle.Sunken
            tsslbC.AutoSize = True
            tsslbC.TextAlign = ContentAlignment.MiddleLeft
            ' Set the label for the active x coordinate and initialise text
            tsslbX.Text = "X =   "
            tsslbY.Text = "Y =   "
            tsslbX.BorderSides = ToolStripStatusLabelBorderSides.All
            tsslbY.BorderSides = ToolStripStatusLabelBorderSides.All
            tsslbX.BorderStyle = Border3DStyle.Sunken
            tsslbY.BorderStyle = Border3DStyle.Sunken
            ' Fixed widths of 60 keep the coordinate labels from resizing as the numbers change,
            ' while tsslbC autosizes to fit the name.
            tsslbX.AutoSize = False
            tsslbY.AutoSize = False
            tsslbX.Width = 60
            tsslbY.Width = 60
            tsslbX.TextAlign = ContentAlignment.MiddleLeft
            tsslbY.TextAlign = ContentAlignment.MiddleLeft
            ' Set the label for the active W & H and initialise text 
            tsslbW.Text = "W =   "
            tsslbH.Text = "H =   "
            tsslbW.BorderSides = ToolStripStatusLabelBorderSides.All
            tsslbH.BorderSides = ToolStripStatusLabelBorderSides.All
            tsslbW.BorderStyle = Border3DStyle.Sunken
            tsslbH.BorderStyle = Border3DStyle.Sunken
            tsslbW.AutoSize = False
            tsslbH.AutoSize = False
            tsslbW.Width = 60
            tsslbH.Width = 60
            tsslbW.TextAlign = ContentAlignment.MiddleLeft
            tsslbH.TextAlign = ContentAlignment.MiddleLeft
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' tsslbC is always replaced. Each number updates its label only when it is zero or more, so
    ''' passing -1 keeps the old text. For example, updateInfo("Button1", 10, -1, 50, -1) shows X =
    ''' 10 and W = 50 and leaves Y and H unchanged.
    ''' </summary>
    Public Sub updateInfo(ByVal pInfo As String, ByVal pX As Integer, ByVal pY As Integer, _
                          ByVal pW As Integer, ByVal pH As Integer)
        Try
            tsslbC.Text = pInfo
            If pX > -1 Then
                tsslbX.Text = "X = " + pX.ToString
            End If
            If pY > -1 Then
                tsslbY.Text = "Y = " + pY.ToString
            End If
            If pW > -1 Then
                tsslbW.Text = "W = " + pW.ToString
            End If
            If pH > -1 Then
                tsslbH.Text = "H = " + pH.ToString
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub


    ' Add an event handler for Anchor Button Toggle and a RedrawRequestEvent
    Friend Event RedrawRequestEvent()

    ''' <summary>
    ''' Flips EnableAnchor together with the button's text and colour, then raises
    ''' RedrawRequestEvent on each toggle so listeners can redraw with the new setting.
    ''' </summary>
    Public Sub AnchorButtonToggle(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If EnableAnchor = False Then
                EnableAnchor = True
                btnAnchorManage.Text = "Anchoring enabled"
                btnAnchorManage.BackColor = Color.Red
            Else
                EnableAnchor = False
                btnAnchorManage.Text = "Anchoring disabled"
                btnAnchorManage.BackColor = Color.SandyBrown
            End If
            RaiseEvent RedrawRequestEvent()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
End Class
