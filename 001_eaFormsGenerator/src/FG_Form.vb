' Shows one repository item in a window whose size and contents come from a form definition, with
' all tabs and controls held in a single FG_Panel. The constructor records the defined size for
' later resize checks, wires the resize and closing handlers and adds one to
' FG_Controller.FG_FormDepth. FormClosingHandler reverses this by subtracting one from that
' counter and removing the form's entry through FG_FormInfo.removeForm. CloseFormOK and
' CloseFormCancel dispose the panel's controls and then the panel itself through clearPanel before
' they set the dialog result and close, so the closing handler always runs after teardown on those
' paths.
Imports EA

Class FG_Form

    Friend FG_FormPanel As FG_Panel                                  'this holds all the tabs and controls
    Dim panelwidth As Integer = 0
    Dim panelheight As Integer = 0
    '*****************************************************************************
    ''' <summary>
    ''' this is dummy constructor used by form interface
    ''' </summary>
    ''' <remarks></remarks>
    '*****************************************************************************
    Public Sub New()
    End Sub

    '*****************************************************************************
    ''' <summary>
    ''' primary constructor for an item link
    ''' </summary>
    ''' <remarks></remarks>
    '*****************************************************************************

    Public Sub New(ByRef pRepository As EA.Repository, ByRef pEAItem As eaFormsLibrary.I_EAFormItem, pFormDefinition As eaFormsLibrary.FormDefinition, Optional ByVal pToolTips As Boolean = True, Optional pHeaderText As String = "")

        ' The wait cursor is put back to default after the Try block, so it is restored even when
        ' building the form throws.
        Cursor.Current = Cursors.WaitCursor

        Dim lHeaderText As String = pHeaderText
        Try
            ' The default title joins the item's type and its name with a colon, in the form
            ' Type:Name.
            Dim lDefaultHeaderString As String = pEAItem.EAFType.ToString & ":" & pEAItem.EAFObject.Name
            ' An empty pHeaderText selects the default title.
            Text = If(pHeaderText = "", lDefaultHeaderString, pHeaderText)
            ' Any area painted Aqua is drawn as transparent.
            Me.TransparencyKey = Color.Aqua
            Me.Size = New Size(pFormDefinition.Width, pFormDefinition.Height)
            KeyPreview = True
            Opacity = 1.0
            AutoSizeMode = Windows.Forms.AutoSizeMode.GrowOnly
            AutoScroll = False
            Icon = My.Resources.EX
            ' The panel is given this form as its owner and receives the same tooltip setting.
            FG_FormPanel = New FG_Panel(Me, pRepository, pEAItem, pFormDefinition, pToolTips)
            Me.Controls.Add(FG_FormPanel)
            ' These sizes are kept for ResizeEndCheck, which compares them with the client size.
            panelwidth = pFormDefinition.Width
            panelheight = pFormDefinition.Height
            ' ResizeEnd is raised once, when the user finishes resizing, and not for each step of
            ' the drag.
            AddHandler Me.ResizeEnd, AddressOf ResizeEndCheck
            AddHandler Me.FormClosing, AddressOf FormClosingHandler
            Me.BackColor = Color.Blue
            ' The FormClosingHandler subtracts one from this same counter.
            FG_Controller.FG_FormDepth += 1

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Form Generator outer exception ", ex.ToString)
        End Try
        Cursor.Current = Cursors.Default
    End Sub 'new
    '*****************************************************************************
    ''' <summary>
    ''' Add in handling for form resizing
    ''' </summary>
    ''' <param name="Sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    '*****************************************************************************
    Private Sub ResizeEndCheck(ByVal Sender As Object, ByVal e As System.EventArgs)

        Try
            ' Scrolling turns on when either width or height is below the definition, e.g.
            ' definition 600x400 and client 500x450 turns AutoScroll on.
            If Me.ClientSize.Width < panelwidth Or Me.ClientSize.Height < panelheight Then
                AutoScroll = True
                ' The horizontal scroll bar is enabled explicitly in addition to AutoScroll.
                Me.HorizontalScroll.Enabled = True

            Else
                ' Scrolling is switched off only when both width and height fit the definition.
                AutoScroll = False
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try


    End Sub

    '*****************************************************************************
    ''' <summary>
    ''' tidy up all the form relateed objects
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    '*****************************************************************************
    Private Sub FormClosingHandler(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Try
            ' A close that does not go through CloseFormOK or CloseFormCancel, such as the
            ' title-bar button, can leave the action NotSet. It is mapped to CloseAndIgnore so the
            ' action is never NotSet once the form has closed.
            If FG_FormPanel.MyDialogExitAction = FG_Panel.PanelExitAction.NotSet Then FG_FormPanel.MyDialogExitAction = FG_Panel.PanelExitAction.CloseAndIgnore
            ' The sender here is this form, and removeForm finds its entry by window handle.
            FG_FormInfo.removeForm(sender)
            FG_Controller.FG_FormDepth -= 1
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    '*****************************************************************************
    ''' <summary>
    ''' cleardown the form
    ''' </summary>
    ''' <remarks></remarks>
    '*****************************************************************************
    Private Sub clearPanel(ByVal pPanel As FG_Panel)
        Try
            ' The controls are copied into a separate list first, so the disposal loop does not
            ' enumerate the collection it is changing.
            Dim lControlArray As New ArrayList

            For Each lControl In pPanel.Controls
                lControlArray.Add(lControl)
            Next
            pPanel.Controls.Clear()

            ' Each child is cast to I_FG_Control. A child that does not implement it throws here,
            ' and the catch below then leaves the remaining controls and the panel undisposed.
            For Each lControl As I_FG_Control In lControlArray
                lControl.dispose()
            Next
            ' The panel is disposed last, after it no longer holds any children.
            pPanel.Dispose()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    '*****************************************************************************
    ''' <summary>
    ''' close the panel with a error
    ''' </summary>
    ''' <remarks></remarks>
    '*****************************************************************************
    Friend Sub CloseFormCancel()
        Try
            ' Teardown happens before Close, which raises FormClosing and so runs
            ' FormClosingHandler against the panel that has already been cleared.
            clearPanel(FG_FormPanel)
            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Visible = False
            Me.Close()

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    '*****************************************************************************
    ''' <summary>
    ''' close panel with a good error
    ''' </summary>
    ''' <remarks></remarks>
    '*****************************************************************************
    Friend Sub CloseFormOK()
        Try
            clearPanel(FG_FormPanel)

            ' Setting OK rather than Cancel is the only difference from CloseFormCancel.
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Visible = False
            Me.Close()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

End Class
