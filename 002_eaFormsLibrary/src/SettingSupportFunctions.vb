' Refills a combo box with the tagged value names offered for an element, looked up either by core
' element type or by an MDG stereotype, then leaves prompt text in the box.
Imports VelriNex
Imports PririLia
Imports System.Windows.Forms

Public Class SettingSupportFunctions
    Friend Shared Sub SetTaggedValues(ByRef pComboBox As ComboBox, _
                                      ByVal pRepository As EA.Repository, _
                                      ByVal pFormType As EAFFormType, _
                                      ByVal pET As String, pMDG As String, ByVal pMDGStereotype As String)
        ' Available tagged value options that EA Core and MDGs provide are added to the form
        Try
            ' Clearing first means repeated calls replace the list rather than add to it.
            pComboBox.Items.Clear()
            Dim tvString As String
            ' An empty MDG name or "EA Core Elements" looks up by element type pET with an empty
            ' MDG argument. Any other MDG looks up by pMDGStereotype within pMDG.
            If pMDG = "" Or pMDG = "EA Core Elements" Then
                For Each tvString In TaggedValues.getListOfTaggedValuesForEAItem(pFormType, pRepository, pET, "")
                    pComboBox.Items.Add(tvString)
                Next
            Else
                For Each tvString In TaggedValues.getListOfTaggedValuesForEAItem(pFormType, pRepository, pMDGStereotype, pMDG)
                    pComboBox.Items.Add(tvString)
                Next
            End If
            ' The prompt is set after filling, so it shows as the box's text without being added
            ' to the list.
            pComboBox.Text = "Select tagged value from drop down or type a new tagged value here"
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
End Class
