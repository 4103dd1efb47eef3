' Builds a link label whose one link spans the whole computed string and carries it as link data,
' which a click passes to Process.Start. The string is the definition's Value; if that is empty it
' is the panel item's value looked up through DefaultValue, and if both are set the looked-up
' value is appended after "?". The panel is kept so refreshControl can rebuild the same string and
' replace the link. Constructor and handler errors are logged, not thrown.
Imports PririLia
Imports eaFormsLibrary

''' <summary>
''' Implements a LinkLabel that fits into the eaFormsGenerator.
''' </summary>
Friend Class FG_LinkLabel
    Inherits LinkLabel
    Implements I_FG_Control

    Private myPanel As FG_Panel = Nothing

    Public Property Name() As String Implements I_FG_Control.Name
    Public Property myCD() As ControlDefinition

    Friend Sub dispose() Implements I_FG_Control.dispose
        MyBase.Dispose()
    End Sub

    Public Sub New(ByRef pPanel As FG_Panel, ByVal pCD As ControlDefinition, ByVal pFormToolTip As ToolTip)
        Try
            myPanel = pPanel
            Name = pCD.Name
            myCD = pCD
            setStandard(Me, myCD)
            TextAlign = getTextAlignLabel(myCD.TextAlign)

            Dim lValue As String = myCD.Value
            If lValue = "" Then
                lValue = getEAItemValue(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.DefaultValue)
            Else
                ' Example: Value "report" and a lookup giving "42" yield "report?42"; the
                ' "Optionally selected argument" DefaultValue adds nothing.
                If myCD.DefaultValue <> "" And myCD.DefaultValue <> "Optionally selected argument" Then
                    lValue = lValue & "?" & getEAItemValue(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.DefaultValue)
                End If
            End If
            ' The link starts at offset 0 and covers Len(lValue) characters, so an empty string
            ' gives a zero-length link.
            Links.Add(0, Len(lValue), lValue)
            Size = CheckMinSize(Size)
            AddHandler Me.Click, AddressOf LinkLabel_Click
            If Not pFormToolTip Is Nothing Then pFormToolTip.SetToolTip(Me, myCD.ToolTip)
        Catch ex As Exception
            VELVIVANLogForm.reportException("New link label exception", ex.ToString)
        End Try
    End Sub

    Private Sub LinkLabel_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim LinkLbl As FG_LinkLabel = sender
            If LinkLbl.Links.Count > 0 Then
                ' Only the first link is used; refreshControl keeps exactly one.
                Dim lString As String = LinkLbl.Links(0).LinkData
                Process.Start(lString)
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("LinkLabel_Click exception ", ex.ToString)
        End Try
    End Sub

    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl
        Try
            ' As in the constructor, an empty Value is replaced by the item value named by
            ' DefaultValue.
            Dim lValue As String = myCD.Value
            If lValue = "" Then
                lValue = getEAItemValue(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.DefaultValue)
            ElseIf myCD.DefaultValue <> "" And myCD.DefaultValue <> "Optionally selected argument" Then
                lValue = lValue & "?" & getEAItemValue(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.DefaultValue)
            End If
            ' Clearing first keeps the new link at index 0, where the click handler reads it.
            Links.Clear()
            Links.Add(0, Len(lValue), lValue)

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub

    Public Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Return True
    End Function

End Class
