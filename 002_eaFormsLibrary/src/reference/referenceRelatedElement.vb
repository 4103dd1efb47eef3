' Provides the choices for related-element pickers: element stereotypes, connector types and
' connector stereotypes. Each is read from the repository, its database or the current MDG
' information. Stereotype lists are sorted and then get the cRSTx prompt inserted as their first
' item, while connector type lists get no prompt. Every method returns an empty list when the
' repository is Nothing, and logs rather than throws on failure.
Imports VelriNex.velvivanObject
Imports VelriNex.EAUtil
Imports System.Collections

Namespace reference
Public Class ReferenceRelatedElement
    ''' <summary>
    ''' Prompt texts for the related-element selectors; cRSTx is inserted as the first entry of each
    ''' stereotype list.
    ''' </summary>
    Public Const cRETx As String = "Select from list or type element type"
    Public Const cRSTx As String = "Select from list of type stereotype"
    Public Const cRCTx As String = "Select from list"
    ''' <summary>
    ''' returns list of element stereotypes, NOTE for use in related element
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getREElementStereotypes(ByVal pRepository As EA.Repository, _
                                                   ByVal pElementType As String) As ArrayList
        ' If the stereotype lookup throws, the empty list created here is returned without the
        ' prompt.
        Dim listOfStereoTypes As New ArrayList
        If pRepository Is Nothing Then Return listOfStereoTypes
        Try

            listOfStereoTypes = velvivanElement.getListOfElementStereotypes(pRepository, pElementType)
            ' Sorting before inserting keeps the prompt at index 0, whatever its alphabetical
            ' position.
            listOfStereoTypes.Sort()
            listOfStereoTypes.Insert(0, cRSTx)

        Catch ex As Exception
            PririLia.velvivanLogger.reportException("Related element stereotype list exception", ex.ToString)
        End Try
        Return listOfStereoTypes
    End Function
    ''' <summary>
    ''' Returns the list of connector types for the current MDG, NOTE for use in related element
    ''' </summary>
    ''' <param name="pRepository"></param>
    ''' <param name="pMDG"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getREConnectorTypes(ByVal pRepository As EA.Repository, _
                                               ByVal pMDG As String) As ArrayList
        Dim lst As New ArrayList
        If pRepository Is Nothing Then Return lst
        Try
            ' Core elements or no MDG use the database query. Any other MDG uses the keys of the
            ' current MDG connector information, and an empty map gives an empty list.
            If (pMDG = "") Or (pMDG = "EA Core Elements") Then
                lst = getREConnectorTypes(pRepository)
            ElseIf VelriNex.MDG.MDGInformation.currentMDGStereoTypedConnectorInformation.Count > 0 Then
                ' Entries are read late-bound through Object and only their Key is used; the keys
                ' are then sorted.
                For Each stCon As Object In VelriNex.MDG.MDGInformation.currentMDGStereoTypedConnectorInformation
                    lst.Add(stCon.Key)
                Next
                lst.Sort()
            End If
        Catch ex As Exception
            PririLia.velvivanLogger.reportException("Related element MDG connector type list exception", ex.ToString)
        End Try

        Return lst
    End Function
    ''' <summary>
    ''' Returns the list of connector types for the current MDG, NOTE for use in related element
    ''' </summary>
    ''' <param name="pRepository"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function getREConnectorTypes(ByVal pRepository As EA.Repository) As ArrayList
        ' Queries distinct connector types straight from the repository database. Rows come back
        ' in database order, and no prompt is added.
        Dim lst As New ArrayList
        If pRepository Is Nothing Then Return lst
        Try
            lst.Clear()

            Dim qString As String = "select Distinct Connector_Type FROM T_CONNECTORTYPES "
            ' Access is given the table name in lower case, while other database types use the
            ' upper-case name.
            If EADatabaseSupportFunctions.databaseType(pRepository) = EADatabaseSupportFunctions.dbmsType.Access Then
                qString = "select Distinct Connector_Type FROM t_connectortypes "
            End If
            Dim resultSet As String = pRepository.SQLQuery(qString)
            ' SQLQuery returns XML text, so each Row block is cut out and the first Connector_Type
            ' value inside it is taken.
            Dim xStrings As Collections.Specialized.StringCollection = EADatabaseResults.findTextBetween(resultSet, "<Row>", "</Row>")
            Dim xString As String
            Dim connectorType As String

            For Each xString In xStrings
                connectorType = EADatabaseResults.findFirstTextBetween(xString, "<Connector_Type>", "</Connector_Type>")
                lst.Add(connectorType)
            Next

        Catch ex As Exception
            PririLia.velvivanLogger.reportException("Related element connector type list exception", ex.ToString)
        End Try

        Return lst
    End Function

    ''' <summary>
    '''  getConnectorStereotypes returns the list of Connector Stereotypes 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getREConnectorStereotypes(ByVal pRepository As EA.Repository, _
                                                     Optional ByVal pConnectorType As String = "") As ArrayList
        ' With no connector type, every stereotype used on any connector is listed; otherwise only
        ' stereotypes on connectors of that type are listed.
        Dim lst As New ArrayList
        If pRepository Is Nothing Then Return lst

        Try
            lst.Clear()

            Dim qString As String = ""
            If pConnectorType = "" Then
                qString = "select Distinct Stereotype FROM T_CONNECTOR"
                If EADatabaseSupportFunctions.databaseType(pRepository) = EADatabaseSupportFunctions.dbmsType.Access Then
                    qString = "select Distinct Stereotype FROM t_connector"
                End If
            Else
                ' Single quotes are doubled so the value stays inside the SQL string literal; for
                ' example, a type a'b becomes a''b in the where clause.
                Dim safeConnectorType As String = Replace(pConnectorType, "'", "''")
                qString = "select Distinct Stereotype FROM T_CONNECTOR where (Connector_Type = '" & safeConnectorType & "' )  "
                If EADatabaseSupportFunctions.databaseType(pRepository) = EADatabaseSupportFunctions.dbmsType.Access Then
                    qString = "select Distinct Stereotype FROM t_connector where (Connector_Type = '" & safeConnectorType & "' )  "
                End If

            End If

            Dim resultSet As String = pRepository.SQLQuery(qString)
            Dim xStrings As Collections.Specialized.StringCollection = EADatabaseResults.findTextBetween(resultSet, "<Row>", "</Row>")
            Dim xString As String
            Dim connectorStereoType As String

            For Each xString In xStrings
                connectorStereoType = EADatabaseResults.findFirstTextBetween(xString, "<Stereotype>", "</Stereotype>")
                lst.Add(connectorStereoType)
            Next
            ' As with element stereotypes, sorting first keeps the cRSTx prompt at index 0.
            lst.Sort()
            lst.Insert(0, cRSTx)

        Catch ex As Exception
            PririLia.velvivanLogger.reportException("Related element connector stereotype list exception", ex.ToString)
        End Try
        Return lst
    End Function

End Class
End Namespace
