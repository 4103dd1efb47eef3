''' <summary>
''' Text box of the designer dialogs for colour entry (a double click opens the colour dialog).
''' </summary>
Friend Class myEditTextbox
    Inherits TextBox
End Class
