Imports EA

Public Class Common
    Private Shared pGlobal As Global.EA.Repository
    ''' <summary>
    ''' Shared across the add-in; each set replaces the repository held before.
    ''' </summary>
    Public Shared Property Repository As Global.EA.Repository
        Get
            Return pGlobal
        End Get
        Set(value As Global.EA.Repository)
            pGlobal = value
        End Set
    End Property
    Public Shared Repositories As New List(Of Global.EA.Repository)
End Class
