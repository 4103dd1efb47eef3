Imports EA
Imports System.Windows
Imports eaFormsLibrary
Imports PririLia.VELVIVANLogForm

Partial Public Class RMCH

#Region "Edit menu"
    Private Sub SameWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If myPanel Is Nothing Then
                Return
            End If
            ' Stays 0 when no selected control holds the last-selected handle, and that 0 is still
            ' passed to Geometry for every selected control.
            Dim lastControlWidth = 0
            ' Cleared first so LastControls holds only the controls changed by this operation.
            myPanel.LastControls.Clear()
            For Each c In myPanel.Controls
                ' The first selected control whose handle matches its parent's last-selected
                ' handle sets the target width.
                If (c.Selected) AndAlso (c.handle = c.parent.HandleOfLastSelectedControl) Then
                    lastControlWidth = Geometry.getControlWidth(c, c.width)
                    Exit For
                End If
            Next
            For Each c In myPanel.Controls
                If (c.Selected) Then
                    ' ControlInfo takes height before width. The old values are recorded before
                    ' the change. Both myCd and the live control are set so they stay in step.
                    myPanel.LastControls.Add(c.handle, New ControlInfo(c.handle, c.location.x, c.location.y, c.height, c.width))
                    c.myCd.width = Geometry.getControlWidth(c, lastControlWidth)
                    c.width = Geometry.getControlWidth(c, lastControlWidth)
                End If
            Next
        Catch ex As Exception
            reportException("RMC FormEditFunctions - Set same width exception ", ex.ToString)
        End Try
    End Sub

    Private Sub SameHeight_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If myPanel Is Nothing Then
                Return
            End If
            Dim lastControlHeight As Integer = 0
            myPanel.LastControls.Clear()
            For Each c In myPanel.Controls
                If (c.Selected) AndAlso (c.handle = c.parent.HandleOfLastSelectedControl) Then
                    lastControlHeight = Geometry.getControlHeight(c, c.height)
                    Exit For
                End If
            Next
            For Each c In myPanel.Controls
                If (c.Selected) Then
                    ' Same order as SameWidth_Click: record the old size, then set the control and
                    ' its definition.
                    myPanel.LastControls.Add(c.handle, New ControlInfo(c.handle, c.location.x, c.location.y, c.height, c.width))
                    c.height = Geometry.getControlHeight(c, lastControlHeight)
                    c.myCd.height = Geometry.getControlHeight(c, lastControlHeight)
                End If
            Next
        Catch ex As Exception
            reportException("RMC FormEditFunctions - Set same height exception ", ex.ToString)
        End Try
    End Sub

    Private Sub SameHeightWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If myPanel Is Nothing Then
                Return
            End If
            Dim lastControlHeight As Integer = 0
            Dim lastControlWidth As Integer = 0
            myPanel.LastControls.Clear()
            For Each c In myPanel.Controls
                If (c.Selected) AndAlso (c.handle = c.parent.HandleOfLastSelectedControl) Then
                    lastControlHeight = Geometry.getControlHeight(c, c.height)
                    lastControlWidth = Geometry.getControlWidth(c, c.width)
                    Exit For
                End If
            Next
            For Each c In myPanel.Controls
                If (c.Selected) Then
                    myPanel.LastControls.Add(c.handle, New ControlInfo(c.handle, c.location.x, c.location.y, c.height, c.width))
                    c.height = Geometry.getControlHeight(c, lastControlHeight)
                    c.width = Geometry.getControlWidth(c, lastControlWidth)
                    c.myCd.width = Geometry.getControlWidth(c, lastControlWidth)
                    c.myCd.height = Geometry.getControlHeight(c, lastControlHeight)
                End If
            Next
        Catch ex As Exception
            reportException("RMC FormEditFunctions - Set same width and height exception ", ex.ToString)
        End Try
    End Sub

#End Region

#Region "CIXX features"

    Private Enum EdgeEnum
        None = 0
        Right = 1
        Left = 2
        Top = 3
        Bottom = 4
        TopLeft = 5
        Moving = 6
        BottomRight = 7
        BottomLeft = 8
        TopRight = 9
    End Enum

#End Region

    Friend Sub PleaseDeleteControlForMe(ByVal pCD As ControlDefinition)
        Try
            Dim fd As FormDefinition
            ' A Nothing myPanel throws here and is reported by the Catch below.
            fd = myPanel.FP_FormDefinition   'Get hold of the form definition
            If Not fd Is Nothing Then    'Should have found it
                Dim cCD As ControlDefinition
                Dim iCD As Integer
                For iCD = 0 To fd.Controls.Count - 1   'Scan the controls list on the form
                    cCD = fd.Controls(iCD)
                    ' Matched by ControlID rather than by reference; only the first match is
                    ' offered for removal.
                    If cCD.ControlID = pCD.ControlID Then       'find one that matches the incoming ID
                        Dim msg As MsgBoxResult
                        msg = MsgBox("Are you sure you want to remove control '" & pCD.Name & "'", MsgBoxStyle.YesNo, "Delete control '" & pCD.Name & "'")
                        ' Any answer but Yes leaves the list untouched and ends the scan.
                        If msg <> MsgBoxResult.Yes Then Exit For
                        ' Return straight after RemoveAt so the index loop never runs on over the
                        ' shortened list.
                        fd.Controls.RemoveAt(iCD)
                        Return
                    End If
                Next
            Else
                reportAppError("Invalid form ID in Control when deleting - " & pCD.Name, "")
                Return
            End If
        Catch ex As Exception
            reportException("Manage forms - PleaseDeleteCDForMe exception ", ex.ToString)
        End Try
    End Sub

    Private Function AddCD2CurrentFD(ByVal myNewCD As Object) As Boolean
        'Doesn't have to add to the CD, automatically adds to the list contained in the Form Definition
        Try
            Dim fd As FormDefinition
            fd = myPanel.FP_FormDefinition
            fd.Controls.Add(myNewCD)
            Return True
        Catch ex As Exception
            reportException(ex.ToString, "")
            ' False for any failure, including myPanel or its form definition being Nothing.
            Return False
        End Try
    End Function

End Class

Friend Class boundingbox
    ''' <summary>
    ''' These start values make the first update replace all four edges; after that x1 and y1 only
    ''' shrink and x2 and y2 only grow.
    ''' </summary>
    Public Property x1 As Integer = 20000
    Public Property y1 As Integer = 20000
    Public Property x2 As Integer = 0
    Public Property y2 As Integer = 0
    Private StatusStrip As FB_StatusStrip

    Public Sub New(ByVal pStatustrip As FB_StatusStrip)
        StatusStrip = pStatustrip
    End Sub

    Protected Friend Sub update(ByVal pCD As ControlDefinition)
        Try
            If pCD Is Nothing Then
                Return
            End If
            If pCD.x < Me.x1 Then Me.x1 = pCD.x
            ' Example: controls at (10,20) sized 50x30 and at (100,5) sized 40x10 give x1=10,
            ' y1=5, x2=140, y2=50.
            If pCD.x + pCD.width > Me.x2 Then Me.x2 = pCD.x + pCD.width
            If pCD.y < Me.y1 Then Me.y1 = pCD.y
            If pCD.y + pCD.height > Me.y2 Then Me.y2 = pCD.y + pCD.height
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    Protected Friend Sub output()
        Try
            StatusStrip.tsslbC.Text = "Control group"
            StatusStrip.tsslbX.Text = "X = " & Me.x1.ToString
            StatusStrip.tsslbY.Text = "Y = " & Me.y1.ToString
            ' For the example above this shows W = 130 and H = 45; with no update calls it shows
            ' -20000 for both.
            StatusStrip.tsslbW.Text = "W = " & (Me.x2 - Me.x1).ToString
            StatusStrip.tsslbH.Text = "H = " & (Me.y2 - Me.y1).ToString
            ' Also marks the panel data as needing to be saved.
            eaFormsPanelEvents.DataToSaveFlag()
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub
End Class

Friend Class ControlInfo
    Public handle As System.IntPtr
    Public x As Integer
    Public y As Integer
    Public h As Integer
    Public w As Integer
    Public Sub New(ByVal pHandle As System.IntPtr, ByVal px As Integer, ByVal py As Integer, ByVal ph As Integer, ByVal pw As Integer)
        handle = pHandle
        x = px
        y = py
        h = ph
        w = pw
    End Sub
End Class
