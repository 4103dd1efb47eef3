' Copies a ControlDefinition's settings onto a WinForms control, keeps control sizes from becoming
' too small to see, and maps a border-style name to a BorderStyle. setStandard and CheckMinSize
' log any exception through VELVIVANLogForm.reportException and return a fallback value instead of
' throwing.
Imports System.Windows.Forms
Imports System.Drawing
Imports VelriNex
Imports PririLia
Imports System.Xml.Serialization
Imports eaFormsLibrary

Module ControlSupportFunctions

    Public Function setStandard(ByRef myControl As Control, _
                                ByVal pcp As ControlDefinition) As Boolean
        Try

            '' set size etc

            myControl.Name = pcp.Value
            ' The text falls back to pcp.Name when pcp.Text is empty or is exactly "To remove".
            myControl.Text = If(pcp.Text <> "" And pcp.Text <> "To remove", pcp.Text, pcp.Name)


            ' The alpha is forced to 255, so the colour is fully opaque while keeping the red,
            ' green and blue of the converted colour.
            myControl.BackColor = Color.FromArgb(255, ColourConversions.setControlColor(pcp.BackColor))
            myControl.ForeColor = Color.FromArgb(255, ColourConversions.setControlColor(pcp.ForeColor))
            myControl.Font = pcp.Font


            myControl.Size = New Size(pcp.width, pcp.height)
            myControl.Location = New Point(pcp.x, pcp.y)
            myControl.AutoSize = pcp.Autosize
            myControl.Enabled = pcp.Enabled
            myControl.AllowDrop = pcp.AllowDrop
            myControl.Anchor = Control_support_functions.setAnchorValue(pcp.Anchor)
            myControl.TabIndex = pcp.TabOrder

            Return True

            '  End of succesful Return
        Catch ex As Exception
            VELVIVANLogForm.reportException("Controls Generator setStandard exception", ex.ToString)
        End Try
        ' This is reached only after an exception; any properties assigned before the failure stay
        ' on the control.
        Return False
    End Function
    Public Function CheckMinSize(pSize As Size) As Size
        Try
            ''A text box or other control might have a width or height of zero, but 
            ''then it is invisible. Prevent this
            Dim w As Integer = pSize.Width
            Dim h As Integer = pSize.Height
            ' Each dimension below 10 becomes 20 on its own, so 0×15 becomes 20×15, and 10 is left
            ' unchanged.
            If w < 10 Then
                w = 20
            End If
            If h < 10 Then
                h = 20
            End If
            Return New Size(w, h)
        Catch ex As Exception
            VELVIVANLogForm.reportException("Check min size", ex.ToString)
        End Try
        Return New Size(20, 20)
    End Function

    Public Function getBorderStyleInControl(ByVal pStyle As String) As BorderStyle
        ' The match is case-sensitive, so any other text, including Nothing, gives None.
        Select Case pStyle
            Case "None"
                Return Windows.Forms.BorderStyle.None
            Case "FixedSingle"
                Return Windows.Forms.BorderStyle.FixedSingle
            Case "Fixed3D"
                Return Windows.Forms.BorderStyle.Fixed3D
        End Select
        Return Windows.Forms.BorderStyle.None
    End Function

End Module
