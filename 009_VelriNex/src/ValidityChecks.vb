' Each function answers whether a string belongs to one fixed collection of allowed values:
' element types, supported element form types, visibility values or priority values. Any exception
' from the membership test is reported to VELVIVANLogForm and treated as not valid.
Imports PririLia

Module ValidityChecks

    '=================================================================
    Friend Function isValidElementType(ByVal pType As String) As Boolean
        '=================================================================
        Try
            ' If validElementTypes is Nothing, the Contains call throws and the catch turns that
            ' into False.
            If validElementTypes.Contains(pType) Then Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException("CF_ModelInformation - isValidElementType exception", ex.ToString)
        End Try
        Return False
    End Function

    '=================================================================
    Friend Function isValidSupportedElementType(ByVal pType As String) As Boolean
        '=================================================================
        Try
            ' SupportedElementFormTypes is a separate collection from validElementTypes, so a type
            ' can pass one check and fail the other.
            If SupportedElementFormTypes.Contains(pType) Then Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException("CF_ModelInformation - isValidSupportedElementType exception", ex.ToString)
        End Try
        Return False
    End Function
    '=================================================================
    Friend Function isValidVisibility(ByVal pValue As String) As Boolean
        '=================================================================
        Try
            ' The match is whatever Contains on validVisibilityValues decides, so case handling
            ' follows that collection.
            If validVisibilityValues.Contains(pValue) Then Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return False
    End Function
    '=================================================================
    Friend Function isValidPriority(ByVal pValue As String) As Boolean
        '=================================================================
        Try
            ' Works like isValidVisibility, but against validPriorityValues.
            If validPriorityValues.Contains(pValue) Then Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return False
    End Function

End Module
