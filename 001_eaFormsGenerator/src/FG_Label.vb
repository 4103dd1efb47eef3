' Builds a label from a control definition, choosing a transparent or opaque background and
' showing text only when no back image is set. All work happens in the constructor, which logs
' errors instead of throwing; refreshControl does nothing and UpdateElement always returns True.
Imports PririLia
Imports VelriNex
Imports eaFormsLibrary

''' <summary>
''' Implements a label that fits into the eaFormsGenerator.
''' </summary>
Friend Class FG_Label
    Inherits Label
    Implements I_FG_Control

    Public Property Name() As String Implements I_FG_Control.Name
    Friend Sub dispose() Implements I_FG_Control.dispose
        MyBase.Dispose()
    End Sub
    Public Sub New(ByVal pCD As ControlDefinition, ByVal pFormToolTip As ToolTip)
        Try
            Name = pCD.Name
            setStandard(Me, pCD)
            If ColourConversions.isBackColorTransparent(pCD.BackColor) Then
                ' WinForms rejects Color.Transparent as a BackColor unless this style is enabled
                ' first, so the order of these lines matters.
                SetStyle(ControlStyles.SupportsTransparentBackColor, True)
                BackColor = Color.Transparent
                BackColor = ColourConversions.setControlColor(pCD.BackColor)
            Else
                BackColor = Color.FromArgb(255, ColourConversions.setControlColor(pCD.BackColor))
            End If

            MyBase.Name = pCD.Name

            If pCD.BackImage Is Nothing Then
                ' And binds tighter than Or, so Value wins when Text is "To remove", or when Text
                ' is empty and Value is not "To remove".
                Text = If(pCD.Text = "To remove" Or pCD.Text = "" And pCD.Value <> "To remove", pCD.Value, pCD.Text)
                TextAlign = getTextAlignLabel(pCD.TextAlign)
                BorderStyle = getBorderStyleInControl(pCD.BorderStyle)
            Else
                Text = ""
            End If
            Size = CheckMinSize(Size)
            If Not pFormToolTip Is Nothing Then pFormToolTip.SetToolTip(Me, pCD.ToolTip)
        Catch ex As Exception
            VELVIVANLogForm.reportException("New label exception", ex.ToString)
        End Try
    End Sub

    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl

    End Sub

    Public Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Return True
    End Function

End Class
