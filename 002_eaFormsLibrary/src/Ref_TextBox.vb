''' <summary>
''' Holds the label text for the linked package status text field.
''' </summary>
Module Ref_TextBox

#Region "ChangeLogForm.Textfield Items"

      Friend Const ctbLinkedElementField As String = "Linked package status"

#End Region
End Module
