Option Explicit On
Option Strict On

''' <summary>
''' A set of functions to help when building UI forms in EA
''' </summary>
''' <remarks>Allows for easy creation of forms based form based on defined elements
''' in particular complex datatypes
''' and the VELVIVAN, VelriNex libraries
''' and the MDG Forms from Sparx Systems</remarks>
Friend Class NamespaceDoc

End Class

Namespace TBD
''' <summary>
''' Area for future code development
''' </summary>
''' <remarks>This namespace is for Friend Classess</remarks>
Friend Class NamespaceDoc

End Class
End Namespace
