Imports EA
Imports PririLia

''' <summary>
''' These functions are used in VELVIVAN and SparxEADocumenter to ensure that the function call works in all EA versions, despite having 
''' been introduced more recently.
''' </summary>
''' <remarks></remarks>
Friend Module VersionDependent
    ''' <summary>
    ''' Neither sub ever throws. The call is made only when LibraryVersion is above 1008, and any
    ''' exception is logged and swallowed.
    ''' </summary>
    Friend Sub HideAddInWindow(ByVal pRepository As Repository)
        Try
            If pRepository.LibraryVersion > 1008 Then
                pRepository.HideAddinWindow()
            End If
        Catch ex As Exception
            VELVIVANLogForm.info("HideAddInwindow exception", VELVIVANLogForm.VELVIVANLogLevel.Info, ex.ToString())
        End Try
    End Sub

    Friend Sub ShowAddInWindow(ByVal pRepository As Repository, ByVal pWindowTitle As String)
        Try
            ' Versions reporting 1008 or lower skip the call silently instead of failing.
            If pRepository.LibraryVersion > 1008 Then
                pRepository.ShowAddinWindow(pWindowTitle)
            End If
        Catch ex As Exception
            VELVIVANLogForm.info("ShowAddInwindow exception", VELVIVANLogForm.VELVIVANLogLevel.Info, ex.ToString())
        End Try
    End Sub

End Module
