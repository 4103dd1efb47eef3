' Splits a colon-separated text into MDG, element type and stereotype, keeping the whole text in
' pair.
Namespace FDCDEditing
Class pairs
    Public Property pair As String
    Public Property ElementType As String
    Public Property MDG As String
    Public Property Stereotype As String

    Public Sub New(ByVal pPair As String)

        pair = pPair
        Dim iPair As String = pair
        Dim splits() As String
        ' Fewer than three parts makes the indexing below throw, and parts after the third are
        ' ignored; "M:Class:S" gives MDG M, ElementType Class, Stereotype S.
        splits = iPair.Split(":"c)

        ElementType = splits(1)
        MDG = splits(0)
        Stereotype = splits(2)
    End Sub
End Class

End Namespace
