''' <summary>
''' class needed by SandCastle to document the first (main) namespace in the AssemblyInfo.vb file 
''' </summary>
''' <remarks></remarks>
Class NamespaceDoc
End Class
