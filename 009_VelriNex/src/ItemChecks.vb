' Answers whether GUIDs and IDs refer to items in the open repository, and what kind of item a
' GUID names. Two techniques are used. SQL queries on t_object or t_diagram split the reply with
' findTextBetween on Row tags, and any row means present. The repository's Get...By lookups treat
' an exception or Nothing as absent. Wrappers chain down: isValidElementGUIDForThisModel calls
' isValidObjectGUIDForThisModel, which checks the text with isValidGUID before querying. Most
' failures are reported to VELVIVANLogForm, while GUID parse failures and the type lookups return
' quietly.
Imports EA
Imports PririLia

Public Module ItemChecks

    ' ========================================================================
    Public Function isValidObjectGUIDForThisModel(ByVal pRepository As EA.Repository, ByVal pGUID As String) As Boolean
        ' ========================================================================
        If pGUID = "" Then Return False
        ' Rejecting malformed text here means only well-formed GUIDs reach the SQL query; the Guid
        ' constructor accepts several layouts, with or without braces or hyphens.
        If isValidGUID(pGUID) = False Then Return False
        Dim newGUID As New System.Guid
        Try
            newGUID = New System.Guid(pGUID)
            ' The query uses pGUID as typed, not the parsed value, so the text must match the
            ' stored ea_guid value.
            Return checkObjectExistsForGUIDInModel(pRepository, pGUID)
        Catch ex As Exception
            Return False
        End Try

    End Function
    ' ========================================================================
    Public Function isValidGUID(ByVal s As String) As Boolean
        '==================================================================

        Try
            ' The constructor throws for Nothing or badly formed text, and both cases land in the
            ' catch and give False.
            Dim g As New System.Guid(s)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' ========================================================================
    Public Function checkObjectExistsForGUIDInModel(ByVal pRepository As EA.Repository, ByVal pGUID As String) As Boolean
        ' ========================================================================
        Dim returnString As String
        Dim mySQL
        Try
            ' Doubling apostrophes keeps the GUID text inside the SQL string literal even if it
            ' contains a quote.
            mySQL = "select ea_guid FROM t_object where (ea_guid = '" & Replace(pGUID, "'", "''") & "' )  "
            Dim myCount As Integer = 0
            returnString = pRepository.SQLQuery(mySQL)
            ' Each Row block counts as one match; a reply with no such blocks leaves the count at
            ' zero and falls through to False.
            For Each s As String In findTextBetween(returnString, "<Row>", "</Row>")
                Dim myvalue As String = findFirstTextBetween(s, "<ea_guid>", "</ea_guid>")
                myCount += 1
            Next
            ' A failed query is logged and also ends in False, so callers cannot tell an error
            ' from absence.
            If myCount > 0 Then Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException("VELVIVAN Item Checks -checkObjectExistsForGUIDInModel exception", ex.ToString)
        End Try
        Return False
    End Function
    ' ========================================================================
    Public Function checkObjectExistsForIDInModel(ByVal pRepository As EA.Repository, ByVal pID As Integer) As Boolean
        ' ========================================================================
        Dim returnString As String
        Dim mySQL
        Try
            ' pID is an Integer, so it goes into the SQL unquoted and needs no escaping.
            mySQL = "select Object_ID FROM t_object where (Object_ID = " & pID.ToString & " )  "
            Dim myCount As Integer = 0
            returnString = pRepository.SQLQuery(mySQL)
            For Each s As String In findTextBetween(returnString, "<Row>", "</Row>")
                Dim myvalue As String = findFirstTextBetween(s, "<Object_ID >", "</Object_ID >")
                myCount += 1
            Next
            If myCount > 0 Then Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException("VELVIVAN Item Checks -checkObjectExistsForIDInModel exception", ex.ToString)
        End Try
        Return False
    End Function
    '================================================
    Public Function whatTypeOfObjectDoIHave(ByVal pRepository As EA.Repository, ByVal pGUID As String) As String
        '================================================
        Try
            ' Lookups run in the order diagram, element, package. The first call that completes
            ' without an exception and returns an item decides the answer.
            Dim myDiag As EA.Diagram = pRepository.GetDiagramByGuid(pGUID)
            If myDiag IsNot Nothing Then Return "Diagram"
        Catch ex As Exception

        End Try
        ' Exceptions in these lookups are dropped without logging, so an unknown GUID leaves no
        ' trace in VELVIVANLogForm.
        Try
            Dim myElement = pRepository.GetElementByGuid(pGUID)
            If myElement IsNot Nothing Then Return "Element"
        Catch ex As Exception

        End Try

        Try
            Dim myPackage = pRepository.GetPackageByGuid(pGUID)
            ' Because of the lookup order, a GUID found by both the diagram and element lookups
            ' reports "Diagram".
            If myPackage IsNot Nothing Then Return "Package"
        Catch ex As Exception

        End Try

        ' Only reached when none of the three lookups found the item.
        Return "Not found"
    End Function
    '================================================================
    Public Function isElementOnDiagram(ByVal pDiagram As EA.Diagram _
                                , ByVal pElement As EA.Element) As Boolean
        '================================================================
        Try
            ' Compares ElementID with every object placed on the diagram and stops at the first
            ' match; an empty diagram gives False.
            For Each dObject As EA.DiagramObject In pDiagram.DiagramObjects
                If dObject.ElementID = pElement.ElementID Then Return True
            Next
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return False
    End Function

    '=================================================================
    Public Function IsDiagramInModel(ByVal pRepository As EA.Repository _
                                           , ByVal pID As Integer) As Boolean
        '=================================================================
        Try
            ' The answer depends only on whether GetDiagramByID completes without an exception;
            ' the returned diagram is not examined.
            Dim myDiag As EA.Diagram = pRepository.GetDiagramByID(pID)
            Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException("CommonFunctions - Valid Diagram in Model exception - diagram not in model", ex.ToString)
        End Try
        Return False
    End Function
    ' ===============================================================================================================
    Public Function ActivateDiagramInModel(ByVal pRepository As EA.Repository, ByVal pDID As Integer) As Boolean
        '=================================================================================================================================================================================

        Try
            ' OpenDiagram runs first because ActivateDiagram acts on a diagram that is already
            ' open; a failure in either call is logged and gives False.
            pRepository.OpenDiagram(pDID)
            pRepository.ActivateDiagram(pDID)
            Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException("VELVIVAN Item Checks - ifDiagramInModelActivate exception", ex.ToString)
        End Try
        Return False
    End Function

    ' ==============================================================
    Public Function isValidDiagramGUIDForThisModel(ByVal pRepository As EA.Repository, ByVal pGUID As String) As Boolean
        '==============================================================
        If pGUID = "" Then Return False
        ' Here the format is tested only by parsing, and a parse failure returns False without
        ' logging.
        Dim newGuid As New System.Guid
        Try
            newGuid = New System.Guid(pGUID)
            Return checkDiagramExistsForGUIDInModel(pRepository, pGUID)
        Catch ex As Exception
            Return False
        End Try
    End Function
    ' ========================================================================
    Public Function checkDiagramExistsForGUIDInModel(ByVal pRepository As EA.Repository, ByVal pGUID As String) As Boolean
        ' ========================================================================
        Dim returnString As String
        Dim mySQL
        Try
            ' Same row-counting lookup as checkObjectExistsForGUIDInModel, but against t_diagram.
            mySQL = "select ea_guid FROM t_diagram where (ea_guid = '" & Replace(pGUID, "'", "''") & "' )  "
            Dim myCount As Integer = 0
            returnString = pRepository.SQLQuery(mySQL)
            For Each s As String In findTextBetween(returnString, "<Row>", "</Row>")
                Dim myvalue As String = findFirstTextBetween(s, "<ea_guid>", "</ea_guid>")
                myCount += 1
            Next
            If myCount > 0 Then Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException("VELVIVAN Item Checks - checkObjectExistsForGUIDInModel exception", ex.ToString)
        End Try
        Return False
    End Function

    Public Function validElementAndTypeinModel(ByVal pRepository As EA.Repository _
                                                , ByVal pID As Integer _
                                                , ByVal pElementType As String) As Boolean
        '==================================================================

        Try
            Dim myElement As EA.Element = pRepository.GetElementByID(pID)
            ' The type must equal pElementType exactly as a string. If the lookup returns Nothing,
            ' reading Type throws, which is logged and gives False.
            If myElement.Type = pElementType Then Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException("VELVIVAN Item Checks - Valid Element in Model error " & ex.Message, ex.ToString)
        End Try
        Return False
    End Function

    ' ===============================================================================================================
    Public Function validElementinModel(ByVal pRepository As EA.Repository _
                                                  , ByVal pID As String) As Boolean
        '=================================================================================================================================================================================
        Try
            Dim myElement As EA.Element = pRepository.GetElementByID(pID)

            ' Reaching this line only shows that GetElementByID did not throw for this ID.
            Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException("VELVIVAN Item Checks - Valid Element in Model error " & ex.Message, ex.ToString)
        End Try
        Return False
    End Function

    ' ========================================================================
    Public Function isvalidElementID(ByVal pRepository As EA.Repository, ByVal pID As Integer) As Boolean
        ' ========================================================================
        If pID = 0 Then Return False
        Try
            ' checkObjectExistsForIDInModel catches its own query errors, so this outer catch only
            ' guards the call itself.
            Return checkObjectExistsForIDInModel(pRepository, pID)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return False
    End Function

    Public Function isValidElementGUIDForThisModel(ByVal pRepository As EA.Repository _
                                                , ByVal pGUID As String) As Boolean
        '==================================================================
        Try
            ' Delegates to the object check, so any t_object row with this GUID passes, whatever
            ' its object type.
            If isValidObjectGUIDForThisModel(pRepository, pGUID) Then Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException("VELVIVAN Item Checks - isValidElementGUIDForThisModel exception", ex.ToString)
        End Try
        Return False
    End Function

    ' ===============================================================================================================
    Public Function isValidConnectorGUIDForThisModel(ByVal pRepository As EA.Repository _
                                                , ByVal pGUID As String) As Boolean
        '=================================================================================================================================================================================
        Try
            ' A connector GUID passes only if it is well formed and GetConnectorByGuid
            ' then completes without an exception and returns a connector.
            If isValidGUID(pGUID) Then
                Dim myConnector As EA.Connector = pRepository.GetConnectorByGuid(pGUID)
                Return myConnector IsNot Nothing
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("VELVIVAN Item Checks - isValidConnectorGUIDForThisModel exception", ex.ToString)
        End Try
        Return False
    End Function
    '==============================================================   
    Public Function ValidSubElementInModel(ByVal pRepository As EA.Repository _
                                         , ByVal pID As Integer _
                                         , ByVal pType As String) As Boolean
        '==============================================================   

        Dim myAtt As EA.Attribute = Nothing
        Dim myMeth As EA.Method = Nothing

        Try
            ' Only the exact strings "Attribute" and "Operation" are recognised; an Operation ID
            ' is resolved with GetMethodByID, and any other type returns False at once.
            Select Case pType
                Case "Attribute"
                    myAtt = pRepository.GetAttributeByID(pID)
                    If Not myAtt Is Nothing Then
                        Return True
                    End If
                Case "Operation"
                    myMeth = pRepository.GetMethodByID(pID)
                    If Not myMeth Is Nothing Then
                        Return True
                    End If
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            VELVIVANLogForm.reportException("VELVIVAN Item Checks - Valid subElement in Model exception " & ex.Message, ex.ToString)
        End Try
        Return False
    End Function
End Module
