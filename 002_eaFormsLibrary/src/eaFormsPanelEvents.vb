' Shared events let any code announce, through static helpers, that form data needs saving or the
' form list needs refreshing; each helper raises its event and logs any handler exception rather
' than passing it up.
Option Strict On
Option Explicit On
Public Class eaFormsPanelEvents

    Friend Shared Event DataToSaveEvent(ByVal newData As Boolean, ByVal FD As FormDefinition) 'true = new false = update
    ''' <summary>
    ''' Always raises with newData True, so handlers treat every call as new data.
    ''' </summary>
    Friend Shared Sub DataToSave(ByVal pFD As FormDefinition)
        Try
            RaiseEvent DataToSaveEvent(True, pFD)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    Friend Shared Event DataToSaveFlagEvent()
    Friend Shared Sub DataToSaveFlag()
        Try
            RaiseEvent DataToSaveFlagEvent()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    Friend Shared Event RefreshFormListEvent(ByVal pFD As FormDefinition)
    Friend Shared Sub RefreshFormList(ByVal pFD As FormDefinition)
        Try
            RaiseEvent RefreshFormListEvent(pFD)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
End Class
