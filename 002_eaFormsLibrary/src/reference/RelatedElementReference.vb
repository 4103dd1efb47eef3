' Builds ArrayLists of choices for related-element lists: element stereotypes, connector types and
' connector stereotypes, all drawn from an EA repository. Each function returns an empty list when
' the repository is Nothing. On an exception it logs the error and returns whatever it had
' gathered. Stereotype lists are sorted and get a prompt string at index 0, while connector-type
' lists get no prompt. Repository queries go through Repository.SQLQuery, and the returned row XML
' is parsed with the EADatabaseResults text helpers. MySQL repositories get lower-case table
' names.
Option Explicit On

Imports VelriNex
Imports VelriNex.EAUtil
Imports PririLia

Namespace reference
Friend Class RelatedElementReference
    'Reference lists to give user freedom to populate non critical components from fixed lists
    'Related element types  - to avoid control searching user can inidcate which element type they wish to search on or with.
    'MDG releated
    '   Stereotyped Element
    '   Stereotype Connectors
    '   Methods
    '   Port Types??
    '   Parts??

    Public Const cRETx As String = "Select from list or type element type"
    Public Const cRSTx As String = "Select from list of type stereotype"
    Public Const cRCTx As String = "Select from list"

    ''' <summary>
    ''' The list comes from velvivanElement for the given element type.
    ''' </summary>
    Public Shared Function getREElementStereotypes(ByVal pRepository As EA.Repository, ByVal pElementType As String) As ArrayList
        Dim ret As New ArrayList

        If pRepository Is Nothing Then Return ret

        Try
            ret = velvivanObject.velvivanElement.getListOfElementStereotypes(pRepository, pElementType)
            ' The list is sorted before the insert so that the prompt stays first and is not
            ' sorted in among the stereotypes.
            ret.Sort()
            ret.Insert(0, cRSTx)
        Catch ex As Exception
            velvivanLogger.reportException("Related element stereotype list exception", ex.ToString)
        End Try

        Return ret
    End Function

    Public Shared Function getREConnectorTypes(ByVal pRepository As EA.Repository, ByVal pMDG As String) As ArrayList
        Dim ret As New ArrayList
        If pRepository Is Nothing Then Return ret

        Try
            ' An empty MDG name or "EA Core Elements" falls through to the private overload, which
            ' lists the repository's own connector types.
            If pMDG = "" Or pMDG = "EA Core Elements" Then
                ret = getREConnectorTypes(pRepository)
                Exit Try
            End If

            'MDG connector types
            If MDG.MDGInformation.currentMDGStereoTypedConnectorInformation.Count > 0 Then
                ' s is typed as Object, so reading Key is a late-bound call, which this file
                ' allows because Option Strict is not set. Each entry's key becomes a
                ' connector-type choice.
                For Each s As Object In MDG.MDGInformation.currentMDGStereoTypedConnectorInformation
                    ret.Add(s.Key)
                Next
                ret.Sort()
            End If
        Catch ex As Exception
            velvivanLogger.reportException("Related element MDG connector type list exception", ex.ToString)
        End Try

        Return ret
    End Function
    ''' <summary>
    ''' This overload has the same name and is picked by its single argument. Its result is neither
    ''' sorted nor given a prompt.
    ''' </summary>
    Private Shared Function getREConnectorTypes(ByVal pRepository As EA.Repository) As ArrayList
        Dim ret As New ArrayList
        If pRepository Is Nothing Then Return ret

        Dim res As String
        Dim sql As String
        Dim l As String
        Dim ct As String

        Try
            ret.Clear()
            sql = "select Distinct Connector_Type FROM T_CONNECTORTYPES "
            ' The MySQL check only swaps the table name to lower case; the query is otherwise the
            ' same.
            If EADatabaseSupportFunctions.databaseType(pRepository) = EADatabaseSupportFunctions.dbmsType.MySQL Then
                sql = "select Distinct Connector_Type FROM t_connectortypes "
            End If

            res = pRepository.SQLQuery(sql)

            ' Each <Row> block yields one value, taken from its first Connector_Type tag.
            For Each l In EADatabaseResults.findTextBetween(res, "<Row>", "</Row>")
                ct = EADatabaseResults.findFirstTextBetween(l, "<Connector_Type>", "</Connector_Type>")
                ret.Add(ct)
            Next

        Catch ex As Exception
            velvivanLogger.reportException("Related element connector type list exception", ex.ToString)
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' With no connector type, all distinct connector stereotypes are listed; otherwise the query
    ''' is restricted to that Connector_Type.
    ''' </summary>
    Friend Shared Function getREConnectorStereotypes(ByVal pRepository As EA.Repository, Optional ByVal pConnectorType As String = "") As ArrayList
        Dim ret As New ArrayList
        If pRepository Is Nothing Then Return ret

        Dim res As String
        Dim sql As String
        Dim l As String
        Dim ct As String

        Try
            ret.Clear()
            sql = ""
            If pConnectorType = "" Then
                'connector Types are not stereotypes and hence need to be filtered from the list
                sql = "select Distinct Stereotype FROM T_CONNECTOR"
                If EADatabaseSupportFunctions.databaseType(pRepository) = EADatabaseSupportFunctions.dbmsType.MySQL Then
                    sql = "select Distinct Stereotype FROM t_connector"
                End If
            Else
                ' Single quotes in the type are doubled, so a type containing ' is sent as ''
                ' inside the SQL string literal.
                sql = "select Distinct Stereotype FROM T_CONNECTOR " & _
                      "where (Connector_Type = '" & Replace(pConnectorType, "'", "''") & "' )  "
                If EADatabaseSupportFunctions.databaseType(pRepository) = EADatabaseSupportFunctions.dbmsType.MySQL Then
                    sql = "select Distinct Stereotype FROM t_connector " & _
                      "where (Connector_Type = '" & Replace(pConnectorType, "'", "''") & "' )  "
                End If
            End If
            res = pRepository.SQLQuery(sql)

            For Each l In EADatabaseResults.findTextBetween(res, "<Row>", "</Row>")
                ct = EADatabaseResults.findFirstTextBetween(l, "<Stereotype>", "</Stereotype>")
                ret.Add(ct)
            Next
            ret.Sort()
            ' The prompt is inserted after sorting, so it always sits at index 0 of a successful
            ' result.
            ret.Insert(0, cRSTx)
        Catch ex As Exception
            velvivanLogger.reportException("Related element connector stereotype list exception", ex.ToString)
        End Try

        Return ret
    End Function

End Class
End Namespace
