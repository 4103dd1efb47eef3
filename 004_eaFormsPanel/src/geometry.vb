' Helpers that enforce a minimum size for each kind of form control, and that read and set the
' Selected flag on the eaf control classes. getControlWidth and getControlHeight ask
' getControlMinWidth and getControlMinHeight for a floor. Each floor comes from the ControlType of
' the sender's ControlDefinition, and the larger of the floor and the requested value is returned.
' The minimum functions accept only senders that pass isValidControlSender and return 0 for
' anything else, which leaves a non-negative request unchanged. The selection helpers use Select
' Case True to pick the first TypeOf test that matches and then cast the sender to that class.
' Failures are logged, and fixed fallback values are returned.
Imports eaFormsLibrary

Module Geometry
    ''' <summary>
    ''' For example, with a minimum of 150, a width of 120 becomes 150 and 300 stays 300. An
    ''' unaccepted sender has minimum 0, so its width comes back unchanged, and a negative width is
    ''' raised to 0.
    ''' </summary>
    Friend Function getControlWidth(ByVal sender As Object, ByVal width As Integer) As Integer

        Try

            Dim w As Integer = getControlMinWidth(sender)

            If width < w Then
                Return w
            Else
                Return width
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("getControlWidth- exception", ex.ToString)
        End Try

        ' Reached only after an exception has been logged.
        Return 20
    End Function
    Friend Function getControlMinWidth(ByVal sender As Object) As Integer

        Try

            ' Only the six classes accepted by isValidControlSender get a non-zero minimum.
            If Not isValidControlSender(sender) Then Return 0

            ' Declared without a type, so myCD is looked up by name at run time rather than
            ' through a shared interface.
            Dim mocontrol = sender

            ' A control with no definition skips the lookup and gets 0 from the end of the
            ' function.
            If mocontrol.myCD Is Nothing = False Then

                Dim mycd As ControlDefinition = mocontrol.myCD

                Select Case mycd.ControlType

                    Case "eaformsrelatedelement"
                        Return 100

                    Case "eaformslistview", _
                         "eaformsdatagrid"
                        Return 150

                End Select

                ' Any other ControlType string gets 20.
                Return 20

            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("getControlMinWidth- exception - sender = " & sender.ToString, ex.ToString)
        End Try

        ' Reached when the sender is not accepted, the definition is Nothing, or an exception was
        ' logged.
        Return 0
    End Function
    ''' <summary>
    ''' Same clamping as getControlWidth with height minimums: for example, a height of 40 on an
    ''' "eaformsrelatedelement" becomes 60.
    ''' </summary>
    Friend Function getControlHeight(ByVal sender As Object, ByVal height As Integer) As Integer

        Try

            Dim w As Integer = getControlMinHeight(sender)

            If height < w Then
                Return w
            Else
                Return height
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("getControlHeight - exception", ex.ToString)
        End Try

        ' Reached only after an exception has been logged.
        Return 20
    End Function
    Friend Function getControlMinHeight(ByVal sender As Object) As Integer

        Try

            If Not isValidControlSender(sender) Then Return 0

            Dim mocontrol = sender

            If mocontrol Is Nothing = False Then

                Dim mycd As ControlDefinition = mocontrol.myCD

                ' Floors are 60 for related elements, 100 for list views and data grids, and 20
                ' for every other type string.
                Select Case mycd.ControlType

                    Case "eaformsrelatedelement"
                        Return 60

                    Case "eaformslistview", _
                         "eaformsdatagrid"
                        Return 100

                End Select

                Return 20

            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("getControlMinHeight - exception", ex.ToString)
        End Try

        ' Reached when the sender is not accepted or an exception was logged.
        Return 0
    End Function
    ''' <summary>
    ''' Accepts exactly six classes. Nothing, or any other type, returns False, because TypeOf on
    ''' Nothing is False.
    ''' </summary>
    Friend Function isValidControlSender(ByVal sender As Object) As Boolean
        Try
            Select Case True

                Case TypeOf sender Is eafPlaceHolder
                    Return True

                Case TypeOf sender Is eafbutton
                    Return True

                Case TypeOf sender Is eafCheckBox
                    Return True

                Case TypeOf sender Is eafLabel
                    Return True

                Case TypeOf sender Is eafLinkLabel
                    Return True

                Case TypeOf sender Is eafTextBox
                    Return True

            End Select
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("isValidControlSender(sender) - exception", ex.ToString)
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Returns the Selected flag of nine control classes. eafPlaceHolder always gives False, and
    ''' any other object, including Nothing, gives False.
    ''' </summary>
    Friend Function isValidControlSenderSelected(ByVal sender As Object) As Boolean
        Try

            Select Case True

                Case TypeOf sender Is eafPlaceHolder
                    Dim lcCtrl As eafPlaceHolder = sender
                    Return False

                Case TypeOf sender Is eafbutton
                    Dim lcCtrl As eafbutton = sender
                    If lcCtrl.Selected = True Then
                        Return True
                    Else
                        Return False
                    End If

                Case TypeOf sender Is eafCheckBox
                    Dim lcCtrl As eafCheckBox = sender
                    If lcCtrl.Selected = True Then
                        Return True
                    Else
                        Return False
                    End If

                Case TypeOf sender Is eafComboBox
                    Dim lcCtrl As eafComboBox = sender
                    If lcCtrl.Selected = True Then
                        Return True
                    Else
                        Return False
                    End If

                Case TypeOf sender Is eafLabel
                    Dim lcCtrl As eafLabel = sender
                    If lcCtrl.Selected = True Then
                        Return True
                    Else
                        Return False
                    End If

                Case TypeOf sender Is eafLinkLabel
                    Dim lcCtrl As eafLinkLabel = sender
                    If lcCtrl.Selected = True Then
                        Return True
                    Else
                        Return False
                    End If

                Case TypeOf sender Is eafListView
                    Dim lcCtrl As eafListView = sender
                    If lcCtrl.Selected = True Then
                        Return True
                    Else
                        Return False
                    End If

                Case TypeOf sender Is eafRelatedElement
                    Dim lcCtrl As eafRelatedElement = sender
                    If lcCtrl.Selected = True Then
                        Return True
                    Else
                        Return False
                    End If

                Case TypeOf sender Is eafRichTextBox
                    Dim lcCtrl As eafRichTextBox = sender
                    If lcCtrl.Selected = True Then
                        Return True
                    Else
                        Return False
                    End If

                Case TypeOf sender Is eafTextBox
                    Dim lcCtrl As eafTextBox = sender
                    If lcCtrl.Selected = True Then
                        Return True
                    Else
                        Return False
                    End If

            End Select
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("isValidControlSender(sender) - exception", ex.ToString)
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Sets Selected on the first matching class out of the same nine. An eafPlaceHolder or any
    ''' unlisted object is left unchanged, and each case exits right after its assignment.
    ''' </summary>
    Friend Sub setControlSelected(ByVal myControl As Object, ByVal condition As Boolean)
        Try


            Select Case True

                Case TypeOf myControl Is eafPlaceHolder
                    Dim lcLinkLabel As eafPlaceHolder = myControl
                    Exit Sub

                Case TypeOf myControl Is eafbutton
                    Dim lcButton As eafbutton = myControl
                    lcButton.Selected = condition
                    Exit Sub

                Case TypeOf myControl Is eafCheckBox
                    Dim lcCheckBOx As eafCheckBox = myControl
                    lcCheckBOx.Selected = condition
                    Exit Sub

                Case TypeOf myControl Is eafComboBox
                    Dim lcCombobox As eafComboBox = myControl
                    lcCombobox.Selected = condition
                    Exit Sub

                Case TypeOf myControl Is eafLabel
                    Dim lcLabel As eafLabel = myControl
                    lcLabel.Selected = condition
                    Exit Sub

                Case TypeOf myControl Is eafLinkLabel
                    Dim lcLinkLabel As eafLinkLabel = myControl
                    lcLinkLabel.Selected = condition
                    Exit Sub

                Case TypeOf myControl Is eafListView
                    Dim lcListBox As eafListView = myControl
                    lcListBox.Selected = condition
                    Exit Sub

                Case TypeOf myControl Is eafRelatedElement
                    Dim lcRelatedElement As eafRelatedElement = myControl
                    lcRelatedElement.Selected = condition
                    Exit Sub

                Case TypeOf myControl Is eafRichTextBox
                    Dim lcRichTextBox As eafRichTextBox = myControl
                    lcRichTextBox.Selected = condition
                    Exit Sub

                Case TypeOf myControl Is eafTextBox
                    Dim lcTextBox As eafTextBox = myControl
                    lcTextBox.Selected = condition
                    Exit Sub

            End Select
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("isValidControlSenderSelected(sender) - exception", ex.ToString)
        End Try
    End Sub

End Module
