''' <summary>
''' Pairs display text with an arbitrary tag object; ToString returns only the text, converted to
''' String.
''' </summary>
Class NewCheckboxListItem

    Public text As Object
    Public tag As Object

    Public Overrides Function ToString() As String
        Return text
    End Function
End Class
