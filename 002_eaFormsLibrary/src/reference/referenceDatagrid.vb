' Shared constants for data grid columns: short codes, control type names and a minimum column
' width of 50.
Namespace reference
Public Class ReferenceDatagrid
    Public Const cDGTextBox = "DGTB"
    Public Const cDGComboBox = "DGCB"
    Public Const cDGCheckBox = "DGXB"

    Public Const dgTypeTextBox As String = "TextBox"
    Public Const dgTypeComboBox As String = "ComboBox"
    Public Const dgTypeCheckBox As String = "CheckBox"

    Public Const cMinColumnWidth As Integer = 50


End Class
End Namespace
