''' <summary>
''' An error raised by the repository while it serves a request, such as a model search.
''' </summary>
Friend Class EAException
    Inherits Exception
End Class
