''' <summary>
''' Empty Friend class with no members, so it adds no behaviour.
''' </summary>
Partial Friend Class NamespaceDoc

End Class
