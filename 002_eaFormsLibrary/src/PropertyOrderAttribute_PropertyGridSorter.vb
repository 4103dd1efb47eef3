' Provides a type converter that lets a property grid expand an object into its sub-properties,
' and an attribute that tags a property with an integer order.
Imports System.ComponentModel

Public Class PropertyGridSorter

    Inherits ExpandableObjectConverter

    Public Overrides Function GetPropertiesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

End Class

<System.AttributeUsage(System.AttributeTargets.Property)> _
Public Class PropertyOrderAttribute
    Inherits System.Attribute

    ''' <summary>
    ''' Set only by the constructor and exposed read-only through Order, so it cannot change after
    ''' the attribute is applied.
    ''' </summary>
    Private _order As Integer

    Public Sub New(ByVal order As Integer)
        _order = order
    End Sub

    Public ReadOnly Property Order() As Integer
        Get
            Return _order
        End Get
    End Property

End Class
