' Works out what kind of store an EA repository uses from its connection string. A string ending
' in ".eap" or ".EAP" is treated as a local project file. Otherwise the single digit after
' "DBType=" is cast to dbmsType, and any parsing failure also falls back to dbmsEAP.
Imports EA

Friend Class DatabaseSupportFunctions

    ''' <summary>
    ''' Values 0 to 7 can come from the digit cast, while dbmsEAP is produced only by the
    ''' file-suffix check and the failure path.
    ''' </summary>
    Friend Enum dbmsType
        dbmsMySql = 0
        dbmsMSSQLServer = 1
        dbmsJET = 2
        dbmsOracle = 3
        dbmsPostgreSQL = 4
        dbmsAdaptiveServerAnywhere = 5
        dbmsProgressOpenEdge = 6
        dbmsAccess2007 = 7
        dbmsEAP = 99
    End Enum

    Friend Shared Function databaseType(ByVal pRepository As Repository) As dbmsType
        Dim lDetails As String

        lDetails = pRepository.ConnectionString

        Try
            If Right(lDetails, 4) = ".eap" Or Right(lDetails, 4) = ".EAP" Then
                Return dbmsType.dbmsEAP
            Else
                ' Assume it is an RDBMS
                Dim sDBMSID() As String
                sDBMSID = Split(lDetails, "DBType=")
                ' Only one character is read, so "…DBType=1;…" gives 1, dbmsMSSQLServer. Without
                ' the marker, index 1 is out of range; a non-digit fails CInt. In both cases the
                ' catch returns dbmsEAP.
                Return CInt(Left(sDBMSID(1), 1))

            End If
        Catch ex As Exception
            Return dbmsType.dbmsEAP
        End Try

    End Function

End Class
