''' <summary>
''' Utility Functions relating to loading & checking versions of functions used by VELVIVAN & AddIns
''' </summary>
''' <remarks></remarks>
Friend Class NamespaceDoc

End Class
