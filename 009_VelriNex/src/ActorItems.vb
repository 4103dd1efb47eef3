''' <summary>
''' An actor connected to the element on a form: its name and element ID.
''' </summary>
Public Class ActorItems
    Public name As String
    Public ID As Integer

    Public Sub New(ByVal pName As String, ByVal pID As Integer)
        name = pName
        ID = pID
    End Sub
End Class
