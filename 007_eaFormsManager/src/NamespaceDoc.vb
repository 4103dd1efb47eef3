''' <summary>
''' Declares an empty class with no members or behaviour.
''' </summary>
Friend Class NamespaceDoc

End Class
