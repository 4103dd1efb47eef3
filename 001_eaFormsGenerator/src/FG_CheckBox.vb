' Binds a checkbox to one field of the panel's item, named by the control definition's Value. The
' constructor applies standard settings, loads the stored value, and sets the text, size and
' tooltip. On a locked panel the checkbox is enabled only if it is bound to "element.Locked".
' Toggling that lock field on an element locks or unlocks the element directly and refreshes the
' panel. Any other field is saved through UpdateElement when SaveOnChange is set.
' RefreshingPanelFlag stops the handler from saving while the panel reloads values.
Imports PririLia.VELVIVANLogForm
Imports eaFormsLibrary
Imports VelriNex
Friend Class FG_CheckBox

    Inherits System.Windows.Forms.CheckBox

    Implements I_FG_Control

    ''' <summary>
    ''' Copy of Checked taken in the state-change handler so a refresh can see the last user-chosen
    ''' state.
    ''' </summary>
    Public Property myCheckbox As Boolean = False


    Public Property myToolTip As String = ""

    Public Property myTextalign As Integer


    Public Property Selected As Boolean = False

    Public Property myCD As ControlDefinition

    Public Shadows Property Name As String Implements I_FG_Control.Name


    Private myPanel As FG_Panel = Nothing


    Friend Sub dispose() Implements I_FG_Control.dispose
        MyBase.Dispose()
    End Sub


    Public Sub New(ByRef pPanel As FG_Panel, ByVal pCP As ControlDefinition, ByRef pToolTip As System.Windows.Forms.ToolTip)
        MyBase.New()
        Me.Name = pCP.Name
        ' Both names are set here, and setStandard below then sets the base Name to the
        ' definition's Value. Callers of this class see the shadowing Name.
        MyBase.Name = pCP.Name

        myPanel = pPanel
        myCD = pCP

        Try
            setStandard(Me, myCD)
            refreshControl()

            myTextalign = Control_support_functions.getTextAlign(pCP.TextAlign)
            ' The definition's Text takes priority; when it is empty, the caption is the bound
            ' field name formatted for display.
            Me.Text = If(myCD.Text <> "", myCD.Text, TaggedValueFunctions.FormatTaggedValueToDisplay(myCD.Value))
            Me.Size = CheckMinSize(Me.Size)
            If Not pToolTip Is Nothing Then pToolTip.SetToolTip(Me, myCD.ToolTip)
            ' Every control on a locked panel is disabled except the lock checkbox, which stays
            ' enabled so the element can still be unlocked.
            Me.Enabled = If(myPanel.LockedItem And Not (myCD.Value = "element.Locked"), False, True)
        Catch ex As Exception
            reportException("New Check box exception", ex.ToString)
        End Try
    End Sub


    Public Sub New()
        MyBase.New()

    End Sub

    Private Sub CheckBox_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CheckStateChanged
        Try
            ' Changes made while the panel is loading values are ignored, so they do not trigger
            ' saves or lock changes.
            If myPanel.RefreshingPanelFlag Then Exit Sub

            '------------------------------------------------------------------
            ' just to record the state of the checkbox for refresh
            myCheckbox = Me.Checked
            '------------------------------------------------------------------
            If myPanel.EAItem.EAFType = EAFFormType.etElement And myCD.Value = "element.Locked" Then
                If Me.Checked Then
                    ' Contents must be saved before the lock flags are set, because UpdateElement
                    ' returns without saving once LockedItem or LockOnSavePanel is true.
                    If myCD.SaveOnChange Then
                        myPanel.SavePanelContents()
                    End If
                    myPanel.Element.Locked = True
                    myPanel.Element.Update()
                    ' The repository is told which element changed, by its ID, after the lock has
                    ' been written.
                    FG_Panel.FG_PanelRepository.AdviseElementChange(myPanel.Element.ElementID)
                    myPanel.LockOnSavePanel = True
                    myPanel.LockedItem = True
                    myPanel.RefreshPanel(False)
                Else
                    ' The lock flags are cleared before the element is updated and the panel is
                    ' refreshed, so RefreshPanel runs with the panel already unlocked.
                    myPanel.LockOnSavePanel = False
                    myPanel.LockedItem = False
                    myPanel.Element.Locked = False
                    myPanel.Element.Update()
                    myPanel.EnableSaveAndUpdateButtons()
                    myPanel.RefreshPanel(False)
                End If
            Else
                If myCD.SaveOnChange Then UpdateElement()
            End If

        Catch ex As Exception
            reportException("FG CheckBox_CheckStateChanged exception", ex.ToString)
        End Try

    End Sub


    Public Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Try
            'don't update the locked state here.
            If myCD.Value = "element.Locked" Then Return True

            If myPanel.LockedItem Or myPanel.LockOnSavePanel Then Return True

            ' Checked is stored as its string form, "True" or "False". On success the element or
            ' connector is fetched again by ID so the panel and its item hold the saved object.
            If EAItemContent.SaveEAItem(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.Value, CStr(Checked), False) Then
                Select Case myPanel.EAItem.EAFType
                    Case EAFFormType.etElement : myPanel.Element = FG_Panel.FG_PanelRepository.GetElementByID(myPanel.Element.ElementID) : myPanel.EAItem.EAFObject = myPanel.Element
                        myPanel.Element.Refresh()

                    Case EAFFormType.etConnector : myPanel.Connector = FG_Panel.FG_PanelRepository.GetConnectorByID(myPanel.Connector.ConnectorID) : myPanel.EAItem.EAFObject = myPanel.Connector

                End Select
                Return True
            End If

        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
        Return False
    End Function

    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl
        Try
            ' When the stored value is empty, DefaultValue is converted with CBool; text that is
            ' not boolean throws and is passed to reportException.
            If EAItemContent.getEAItemValue(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.Value) = "" Then
                Me.Checked = CBool(myCD.DefaultValue)
            Else
                ' The comparison ignores case, so "TRUE" or "true" checks the box and any other
                ' non-empty value clears it.
                Me.Checked = If(EAItemContent.getEAItemValue(FG_Panel.FG_PanelRepository, myPanel.EAItem, myCD.Value).ToLower = "true", 1, 0)
            End If

        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub
End Class
