''' <summary>
''' The FDCD namespace contains classes that are used in the FDCD Grid. 
''' </summary>
Class NamespaceDoc

End Class
