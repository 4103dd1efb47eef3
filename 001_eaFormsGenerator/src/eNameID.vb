''' <summary>
''' Pairs a string name with an integer ID; the only constructor requires both values.
''' </summary>
Class eNameID
    Public Property eName As String

    Public Property eID As Integer

    Public Sub New(ByVal pName As String, ByVal pID As Integer)
        eName = pName
        eID = pID
    End Sub
End Class
