''' <summary>
''' Defines short codes and type names for text, combo and check box grid columns, plus a minimum
''' column width of 50.
''' </summary>
Module Ref_Datagrid
    Friend Const cDGTextBox As String = "DGTB", cDGComboBox As String = "DGCB", cDGCheckBox As String = "DGXB"
    Friend Const dgTypeTextBox As String = "TextBox", dgTypeComboBox = "ComboBox", dgTypeCheckBox As String = "CheckBox"
    Friend Const cMinColumnWidth As Integer = 50

End Module
