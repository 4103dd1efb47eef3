' Reads and writes a connector's fields by string key, such as "connector.Name". getConnectorValue
' sends keys that begin with "TV" to the tagged-value lookup and all other keys to getcValue.
' setConnectorValue assigns the named field and then calls Update so the change is stored. Both
' public functions log any exception through VELVIVANLogForm instead of rethrowing it, so a caller
' sees an empty string or False.
Imports PririLia

Module ConnectorContent

    Friend Function getConnectorValue(ByVal pRepository As EA.Repository, pConnector As EA.Connector, ByVal pvalue As String) As String

        Dim outstring As String = ""
        Try
            ' The literal "n/a" returns an empty string at once, without touching the connector or
            ' its tagged values.
            If pvalue = "n/a" Then Return ""

            Dim TVHeader As String = Left(pvalue, 2)

            ' The test reads the first two characters, but the call drops the first three, which
            ' removes the whole "TV." prefix: "TV.Status" has length 9, so Right(pvalue, 6) passes
            ' "Status" as the tag name.
            If TVHeader = "TV" Then
                Return TaggedValueFunctions.getConnectorTaggedValueValue(pRepository, pConnector, Right(pvalue, Len(pvalue) - 3))
            End If

            Return getcValue(pConnector, pvalue)
        Catch ex As System.Exception
            VELVIVANLogForm.reportException("VELVIVAN Element Content - get element value exception " & ex.ToString, "")
        End Try
        Return outstring

    End Function

    ''' <summary>
    ''' pField must equal one of six literal keys exactly. An unknown key is logged and the function
    ''' still returns True, so only a thrown exception leads to False.
    ''' </summary>
    Friend Function setConnectorValue(ByVal pRepository As EA.Repository, ByRef pConn As EA.Connector, ByVal pField As String, pValue As String, isRTF As Boolean) As Boolean

        Try

            Select Case pField

                Case "connector.Alias"
                    pConn.Alias = TypeConversions.ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False)
                    pConn.Update()
                Case "connector.Name"
                    ' Name is assigned as given, while every other field is passed through
                    ' ConvertItemToCorrectFormatForEA first. Only the Notes field passes isRTF on;
                    ' the others pass False.
                    pConn.Name = pValue
                    pConn.Update()
                Case "connector.Notes"
                    pConn.Notes = TypeConversions.ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, isRTF)
                    pConn.Update()
                Case "connector.Stereotype"
                    pConn.Stereotype = TypeConversions.ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False)
                    pConn.Update()
                Case "connector.Direction"
                    pConn.Direction = TypeConversions.ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False)
                    pConn.Update()
                Case "connector.Type"
                    ' Contains is an exact, case-sensitive match against validConnectorTypes. So
                    ' "Association" is written and updated, but "association" is only logged and
                    ' the connector is left unchanged.
                    If ConnectorDefinitions.validConnectorTypes.Contains(pValue) Then
                        pConn.Type = TypeConversions.ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False)
                        pConn.Update()
                    Else
                        VELVIVANLogForm.info("Value for connector " & pConn.Name & " type not valid - ignored")
                    End If
                Case Else
                    VELVIVANLogForm.reportException("Set connector value from control error : " & pField & " text " & pValue, "")
            End Select

        Catch ex As Exception

            VELVIVANLogForm.reportException(" set connector value from control exception : " & ex.ToString, "")
            Return False
        End Try
        Return True

    End Function


    ''' <summary>
    ''' For a key outside the six cases, or when reading the property throws, rvalue stays an empty
    ''' string and that is what the caller gets.
    ''' </summary>
    Private Function getcValue(conn As EA.Connector, pField As String) As Object

        Dim rvalue As String = ""

        Try

            Select Case pField

                Case "connector.Alias"
                    rvalue = conn.Alias
                Case "connector.Name"
                    rvalue = conn.Name
                Case "connector.Notes"
                    rvalue = conn.Notes
                Case "connector.Stereotype"
                    rvalue = conn.Stereotype
                Case "connector.Type"
                    rvalue = conn.Type
                Case "connector.Direction"
                    rvalue = conn.Direction
                Case Else
            End Select
            Return rvalue

        Catch ex As System.Exception
            VELVIVANLogForm.reportException("VELVIVAN Connector Content -  get connector value exception " & ex.ToString, "")
        End Try
        Return rvalue

    End Function

End Module
