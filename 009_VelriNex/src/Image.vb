' Looks up an image's ImageID in the repository's t_image table by exact name, returning 0 when
' the reply lacks ImageID or the query fails.
Imports PririLia

Public Module Image
    ' =================================================================================================
    Public Function getImageID(ByVal pRepository As EA.Repository, ByVal pImagename As String) As Long
        ' =================================================================================================
        Dim mySQL
        Dim returnString As String
        Try
            ' Doubling apostrophes keeps a name like Client's Logo inside the SQL string literal.
            mySQL = "select ImageID FROM t_image where (Name = '" & Replace(pImagename, "'", "''") & "' ) "

            returnString = pRepository.SQLQuery(mySQL)

            If returnString.Contains("ImageID") = True Then
                Return findFirstTextBetween(returnString, "<ImageID>", "</ImageID>")
            Else
                Return 0
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException("VelriNex Repository - getImageID exception", ex.ToString)
        End Try
        Return 0
    End Function

End Module
