Imports PririLia
Imports VelriNex
Imports eaFormsLibrary

''' <summary>
''' Rich text box bound to the item field named by the definition's Value. The field is shown as
''' RTF in rtb and saved back from it; the dialogs use it as a plain rich text editor.
''' </summary>
Public Class FG_RichTextBox
    Inherits UserControl
    Implements I_FG_Control

    Friend rtb As New RichTextBox
    Public Property manflag As Boolean = False
    Friend Property myCD As ControlDefinition = Nothing
    Public Property myFont As Font = Nothing
    Public Property myText As String = ""
    Public Property myToolTip As String = ""
    Public Property Selected As Boolean = False
    Public Shadows Property Name As String Implements I_FG_Control.Name

    Private myPanel As FG_Panel = Nothing

    Public Sub New()
        rtb.Dock = DockStyle.Fill
        Controls.Add(rtb)
    End Sub

    Friend Sub New(ByRef pPanel As FG_Panel, ByVal pCD As ControlDefinition, ByVal pToolTipsRequired As Boolean)
        Me.New()
        Try
            myPanel = pPanel
            myCD = pCD
            Name = pCD.Name
            setStandard(Me, pCD)
            MyBase.Name = pCD.Name
            rtb.Font = pCD.Font
            rtb.BackColor = BackColor
            rtb.ForeColor = ForeColor
            Size = CheckMinSize(Size)
            manflag = pCD.Mandatory
            myToolTip = pCD.ToolTip
            If pToolTipsRequired And Len(myToolTip) > 0 Then
                Dim lToolTip As New ToolTip
                lToolTip.SetToolTip(rtb, myToolTip)
            End If
            refreshControl()
        Catch ex As Exception
            VELVIVANLogForm.reportException("New FG_RichTextBox exception", ex.ToString)
        End Try
    End Sub

    Friend Sub dispose() Implements I_FG_Control.dispose
        MyBase.Dispose()
    End Sub

    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl
        Try
            rtb.Rtf = TypeConversions.ConvertEA2RTF(FG_Panel.FG_PanelRepository, EAItemContent.getEAItemValue(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.Value))
            ' As for the text box, the box is read-only when the definition says so or the item is locked.
            rtb.ReadOnly = myCD.isReadOnly Or myPanel.LockedItem
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' A locked item is not written and reports success; an empty mandatory field returns False.
    ''' </summary>
    Public Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Try
            If myPanel.LockedItem Then Return True
            If manflag And rtb.Text = "" Then Return False
            EAItemContent.SaveEAItem(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.Value, rtb.Rtf, True)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return True
    End Function
End Class
