Namespace A
''' <summary>
''' class needed by SandCastle to document the first (main) namespace in the AssemblyInfo.vb file 
''' </summary>
''' <remarks></remarks>
Class NamespaceDoc
End Class
End Namespace

Namespace A
    Public Class TestNS
        ''' <summary>
        ''' Private, so only this class can create instances.
        ''' </summary>
        Private Sub New()

        End Sub

        ''' <summary>
        ''' Always returns True; rep is never read.
        ''' </summary>
        Public Function test1(rep As EA.Repository) As Boolean
            Return True
        End Function
    End Class
End Namespace
