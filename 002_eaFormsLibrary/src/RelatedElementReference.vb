' Builds the drop-down lists for related-element controls: element stereotypes, connector types
' and connector stereotypes. Element stereotypes come from a VelriNex helper. Connector data comes
' either from SQL queries on the repository or, when a named MDG is chosen, from
' currentMDGStereoTypedConnectorInformation, which setMDG or updateMDGData must have filled first.
' Every function returns an empty list for a Nothing repository; on an exception it logs the error
' and returns whatever list was built so far.
Imports EA

Module RelatedElementReference

    ''' <summary>
    ''' Prompt texts; cRSTx is inserted as the first entry of both stereotype lists, so a selection
    ''' at index 0 is the prompt rather than a value.
    ''' </summary>
    Friend Const cRETx As String = "Select from list or type element type"
    Friend Const cRSTx As String = "Select from list of type stereotype"
    Friend Const cRCTx As String = "Select from list"

    Friend Function getREElementStereotypes(ByVal pRepository As EA.Repository, _
                                            ByVal pElementType As String) As ArrayList

        getREElementStereotypes = New ArrayList
        If pRepository Is Nothing Then
            Return getREElementStereotypes
        End If
        Try

            ' The helper's list replaces the empty one; after sorting, the prompt goes in at index
            ' 0, so it stays on top whatever the stereotype names are.
            getREElementStereotypes = VelriNex.ElementContent.CreateElementStereotypeList(pRepository, pElementType)
            getREElementStereotypes.Sort()
            getREElementStereotypes.Insert(0, cRSTx)

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Related element stereotype list exception", ex.ToString)
        End Try
    End Function
    Friend Function getREConnectorTypes(ByVal pRepository As EA.Repository, _
                                        ByVal pMDG As String) As ArrayList
        getREConnectorTypes = New ArrayList
        If pRepository Is Nothing Then
            Return getREConnectorTypes
        End If
        Try
            ' An empty name or "EA Core Elements" goes to the one-argument overload, which reads
            ' the repository's connector type table instead of an MDG.
            If pMDG = "" Or pMDG = "EA Core Elements" Then
                getREConnectorTypes = getREConnectorTypes(pRepository)
                Exit Function
            End If
            ' Uses the keys of whichever MDG was selected last; the list gets no prompt entry and
            ' is empty if that MDG defined no connectors.
            If currentMDGStereoTypedConnectorInformation.Count > 0 Then
                For Each item As Object In currentMDGStereoTypedConnectorInformation
                    getREConnectorTypes.Add(item.Key)
                Next
                getREConnectorTypes.Sort()
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Related element MDG connector type list exception", ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Returns the types in the order the database gives them, unsorted and with no prompt, unlike
    ''' the MDG path above.
    ''' </summary>
    Private Function getREConnectorTypes(ByVal pRepository As EA.Repository) As ArrayList

        getREConnectorTypes = New ArrayList
        If pRepository Is Nothing Then
            Return getREConnectorTypes
        End If
        Try
            getREConnectorTypes.Clear()

            Dim lSQLst As String
            ' MySql gets the lower-case table name; all other database types use the upper-case
            ' form.
            Dim lquery As Object = "select Distinct Connector_Type FROM T_CONNECTORTYPES "
            If DatabaseSupportFunctions.databaseType(pRepository) = DatabaseSupportFunctions.dbmsType.dbmsMySql Then
                lquery = "select Distinct Connector_Type FROM t_connectortypes "
            End If
            lSQLst = pRepository.SQLQuery(lquery)

            ' SQLQuery returns XML text, so each <Row> block is cut out and its Connector_Type
            ' value taken, adding one entry per row.
            For Each lElementString As String In VelriNex.TypeConversions.findTextBetween(lSQLst, "<Row>", "</Row>")
                Dim lConnectorType As String = VelriNex.TypeConversions.findFirstTextBetween(lElementString, "<Connector_Type>", "</Connector_Type>")
                getREConnectorTypes.Add(lConnectorType)
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Related element connector type list exception", ex.ToString)
        End Try
    End Function
    Friend Function getREConnectorStereotypes(ByVal pRepository As EA.Repository, _
                                              Optional ByVal pConnectorType As String = "") As ArrayList

        getREConnectorStereotypes = New ArrayList
        If pRepository Is Nothing Then
            Return getREConnectorStereotypes
        End If
        Try
            getREConnectorStereotypes.Clear()
            Dim lSQLst As String
            Dim lquery As String = ""
            If pConnectorType = "" Then
                lquery = "select Distinct Stereotype FROM T_CONNECTOR"
                If DatabaseSupportFunctions.databaseType(pRepository) = DatabaseSupportFunctions.dbmsType.dbmsMySql Then
                    lquery = "select Distinct Stereotype FROM t_connector"
                End If
            Else
                ' Single quotes are doubled so that a type containing an apostrophe stays inside
                ' the SQL string literal, e.g. O'x becomes O''x.
                Dim lConnectorTypeValue As String = Replace(pConnectorType, "'", "''")
                lquery = "select Distinct Stereotype FROM T_CONNECTOR where (Connector_Type = '" & lConnectorTypeValue & "' )  "
                If DatabaseSupportFunctions.databaseType(pRepository) = DatabaseSupportFunctions.dbmsType.dbmsMySql Then
                    lquery = "select Distinct Stereotype FROM t_connector where (Connector_Type = '" & lConnectorTypeValue & "' )  "
                End If
            End If
            lSQLst = pRepository.SQLQuery(lquery)
            For Each lLinkString As String In VelriNex.TypeConversions.findTextBetween(lSQLst, "<Row>", "</Row>")
                Dim lConnectorStereotype As String = VelriNex.TypeConversions.findFirstTextBetween(lLinkString, "<Stereotype>", "</Stereotype>")
                getREConnectorStereotypes.Add(lConnectorStereotype)
            Next

            ' Sorted before the prompt is inserted, so the prompt remains at index 0.
            getREConnectorStereotypes.Sort()
            getREConnectorStereotypes.Insert(0, cRSTx)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Related element connector stereotype list exception", ex.ToString)
        End Try
    End Function

End Module
