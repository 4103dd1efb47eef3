' Creates and removes EA connectors of a given type and stereotype between an element and another
' element fetched by ID. isLinkBetweenElements decides whether a matching connector already
' exists. AddConnectionBetweenElements adds a connector only when no match is found, so repeated
' calls do not stack duplicates. DeleteConnectionBetweenElements keeps finding and deleting
' matches from the source element's Connectors collection until none remains. Errors are logged
' through PririLia.VELVIVANLogForm and not rethrown.
Option Explicit On
Option Strict On
Option Infer Off

Imports EA


Module ConnectorFunctions

    ' ============================================================================================================================
    Public Sub DeleteConnectionBetweenElements(pRepository As EA.Repository,
                                               pElement As EA.Element,
                                               pID As Integer,
                                               pCT As String,
                                                pCST As String)
        ' Delete connection between Element and ID (pID) - the connector type and stereotype pCT and pCST
        Dim conn As EA.Connector
        Dim destElement As EA.Element
        Dim saveConnectorType As Integer
        Dim e_Connector As EA.Connector
        Dim index As Integer
        Try
            If pElement Is Nothing Then
                PririLia.VELVIVANLogForm.reportAppError("Element null")
                Exit Sub
            End If

            ' If destElement comes back as Nothing, isLinkBetweenElements reports the null and
            ' returns Nothing, so the loop below does not run.
            destElement = pRepository.GetElementByID(pID)

            conn = isLinkBetweenElements(pElement, destElement, pCT, pCST)
            saveConnectorType = 0

            ' Each pass removes at most one matching connector and then searches again. This way
            ' several connectors of the same type and stereotype between the pair are all removed,
            ' whichever direction they run.
            Do Until conn Is Nothing Or saveConnectorType > 10
                e_Connector = Nothing
                ' The match is located by comparing ConnectorID because Delete takes an index into
                ' pElement.Connectors; CShort narrows that index for GetAt and Delete.
                For index = pElement.Connectors.Count - 1 To 0 Step -1

                    e_Connector = DirectCast(pElement.Connectors.GetAt(CShort(index)), Connector)
                    If conn.ConnectorID = e_Connector.ConnectorID Then
                        e_Connector = DirectCast(pElement.Connectors.GetAt(CShort(index)), Connector)
                        pElement.Connectors.Delete(CShort(index))
                        ' Refresh makes the collection reflect the deletion, so the next
                        ' isLinkBetweenElements call and the next Count no longer see the removed
                        ' connector.
                        pElement.Connectors.Refresh()
                        Exit For
                    End If
                Next
                conn = isLinkBetweenElements(pElement, destElement, pCT, pCST)
            Loop
            If saveConnectorType > 10 Then
                PririLia.VELVIVANLogForm.info("Lots of connections not deleted for between " & pElement.Name & " and " & destElement.Name)
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("FG_Buttonhandlers deleteExistingUnwantedMatchingConnections exception", ex.ToString)
        End Try
    End Sub

    ' ============================================================================================================================
    Public Sub AddConnectionBetweenElements(pRepository As EA.Repository,
                                            pElement As EA.Element,
                                            pID As Integer,
                                            pCT As String,
                                            pCST As String)
        ' Connect current element to  destElement
        Dim destElement As EA.Element
        Dim conn As EA.Connector

        Try

            If pElement Is Nothing Then
                PririLia.VELVIVANLogForm.reportAppError("Element null")
                Exit Sub
            End If

            destElement = pRepository.GetElementByID(pID)
            ' A connector is added only when no connector of the same type and stereotype already
            ' links the two elements in either direction.
            If isLinkBetweenElements(pElement, destElement, pCT, pCST) Is Nothing Then
                Try
                    ' The new connector is created in pElement's collection with an empty name and
                    ' type pCT, and SupplierID points it at destElement.
                    conn = DirectCast(pElement.Connectors.AddNew("", pCT), Connector)
                    conn.SupplierID = destElement.ElementID
                    conn.Stereotype = pCST
                    ' Update saves the connector before both elements' collections are refreshed,
                    ' so later isLinkBetweenElements calls on either element see it.
                    conn.Update()
                    pElement.Connectors.Refresh()
                    destElement.Connectors.Refresh()
                Catch ex As Exception
                    ' A failure while adding, for example a type not permitted between these
                    ' elements, is shown in a modal message box and logged; it does not reach the
                    ' outer catch.
                    Dim AppErrorString As String = "Failed to add connector of type: " & pCT & " between " & pElement.Name & " and " & destElement.Name & vbCrLf &
                                                    "Possible illegal connection type required - if in related element check defined connection type"
                    MsgBox(AppErrorString, vbCritical Or vbSystemModal, "Illegal connection type")
                    PririLia.VELVIVANLogForm.info("Failed to add connector of type: " & pCT & " possibly illegal connection")
                End Try

            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("FG_Buttonhandlers connectCurrentElementToListOfElements exception", ex.ToString)
        End Try
    End Sub


    ' ============================================================================================================================ isLinkBetweenElements
    Public Function isLinkBetweenElements(pSrcElement As EA.Element, pDesElement As EA.Element, pCT As String, pCST As String) As EA.Connector
        'NB - If using a proxy element - DO NOT PASS THE PROXY AS ONE OF THE ELEMENTS THIS WILL RETURN A NULL VALUE FOR TYPE AND STEREOTYPE
        '     HENCE CAUSING MULTIPLE CONNECTORS TO BE CREATED
        Dim conn As EA.Connector
        Try
            If pSrcElement Is Nothing Or pDesElement Is Nothing Then
                PririLia.VELVIVANLogForm.reportAppError("Either Source or Destination element is null")
                Return Nothing
            End If

            ' When both arguments are the same element, only a self-connector whose client and
            ' supplier are both that element matches.
            If pSrcElement.ElementID = pDesElement.ElementID Then
                ' self reference to source (not element id :-)
                For Each conn In pSrcElement.Connectors
                    If conn.ClientID = pSrcElement.ElementID And conn.SupplierID = pDesElement.ElementID Then
                        If conn.Type = pCT And conn.Stereotype = pCST Then
                            Return conn
                        End If
                    End If
                Next
                Return Nothing
            Else ' looking for a pair of elements
                For Each conn In pSrcElement.Connectors

                    ' For two distinct elements direction is ignored: a connector from either
                    ' element to the other matches.
                    If (conn.SupplierID = pSrcElement.ElementID And conn.ClientID = pDesElement.ElementID) Or
                        (conn.SupplierID = pDesElement.ElementID And conn.ClientID = pSrcElement.ElementID) Then
                        If conn.Type = pCT And conn.Stereotype = pCST Then
                            Return conn
                        End If
                    End If

                Next
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("FG_Buttonhandlers isLinkBetweenElements exception", ex.ToString)
        End Try
        Return Nothing
    End Function

End Module
