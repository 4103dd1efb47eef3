Imports System.Windows.Forms
''' <summary>
''' Helpers that read and write tagged values on elements, connectors and attributes, storing long
''' or RTF text in Notes behind a marker in Value.
''' </summary>
Module TaggedValueFunctions
    'set the value size of tagged value for testing for memo
    Friend Const tv_memo As String = "<memo>"
    ''' <summary>
    ''' Values longer than this many characters go to Notes. A 255 character value stays in Value,
    ''' while a 256 character value switches to the memo form.
    ''' </summary>
    Friend Const MaxSizeOfTaggedValue As Int32 = 255

#Region "Element "
    ''' <summary>
    ''' Returns the text of the first tag with the given name, taking it from Notes when Value holds
    ''' the memo marker.
    ''' </summary>
    Friend Function getElementTaggedValueValue(ByVal pRepository As EA.Repository, ByVal pElement As EA.Element, ByVal pTV As String) As String

        'Purpose        :  returns the specified stored tagged as a string value
        'Inputs         :  ref to repository, Element and name of TaggedValue
        'Outputs        :  string value of the TaggedValue

        Dim EATV As EA.TaggedValue

        Try
            'loop though tagged values for en element to find a match 
            For Each EATV In pElement.TaggedValues
                If EATV.Name = pTV Then
                    Return tvElementValueFrom(pRepository, EATV)
                End If
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions - Get Tagged value Data error ", ex.ToString)
        End Try
        ' An empty string comes back both when no tag has the name and when reading fails, so
        ' callers cannot tell a missing tag from an empty value.
        Return ""
    End Function
    Friend Function getElementTaggedValue(ByVal pRepository As EA.Repository, ByVal pElement As EA.Element, ByVal pTV As String) As EA.TaggedValue

        'Purpose        :  returns the tagged value if found 
        'Inputs         :  ref to repository, Element and name of TaggedValue
        'Outputs        :  the TaggedValue if found 

        Dim EATV As EA.TaggedValue

        Try
            'loop though tagged values for en element to find a match 
            For Each EATV In pElement.TaggedValues
                If EATV.Name = pTV Then
                    Return EATV
                End If
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions - Get Tagged value Data error ", ex.ToString)
        End Try
        ' Nothing means either no tag has that name or the search failed and was logged.
        Return Nothing

    End Function
    ''' <summary>
    ''' Reads the value of an element tag, following the memo marker to Notes. Returns an empty
    ''' string on failure after logging.
    ''' </summary>
    Private Function tvElementValueFrom(ByRef pRepository As EA.Repository, ByVal tv As EA.TaggedValue) As String

        'Purpose        :  retrieves a tagged value value from an element
        'Inputs         :  ref to repository and tagged value
        'Outputs        :  string containing tagged value value for specified tagged value

        Dim EAEle As EA.Element
        Dim EATV As EA.TaggedValue
        Dim tvValue As String
        Dim propertyType As EA.PropertyType
        Dim EATVItem As EA.TaggedValue

        Try
            For Each propertyType In pRepository.PropertyTypes
                Dim m As String
                m = "PropertyTypes" & vbCrLf
                m = m & "Description " & propertyType.Description & vbCrLf
                m = m & "Detail " & propertyType.Detail & vbCrLf
                m = m & "Tag " & propertyType.Tag & vbCrLf
                m = m & "=============================================" & vbCrLf

                If propertyType.Tag = tv.Name Then
                    If propertyType.Detail.Contains("Authors") Then
                        Dim obj As Object
                        For Each obj In pRepository.Authors

                            Debug.Print("Author = " & obj.name)

                        Next
                    End If
                End If
            Next
            'get the owning element 
            EAEle = pRepository.GetElementByID(tv.ElementID)
            'declare the EA tagged value
            EATV = Nothing
            'find the tagged value on the element
            For Each EATVItem In EAEle.TaggedValues
                ' The loop does not stop at a match, so when several tags share the name, the last
                ' one in the collection is the one read.
                If EATVItem.Name = tv.Name Then
                    EATV = EATVItem
                End If
            Next
            'set the value of the taggedValue record
            tvValue = EATV.Value
            tv = EATV
            ' Only the exact marker sends the read to Notes. Any other Value, including an empty
            ' one, is returned as stored.
            If tv.Value = tv_memo Then
                'in this casee read from the notes as this is too big to store as a 255 char element
                Return tv.Notes
            Else
                Return tv.Value
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions - Unable to print tagged value for TV: " & tv.Name, ex.ToString)
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Creates or updates the named tag. pAllowNullValue False rejects empty input with False.
    ''' isRTF forces the memo form and converts the text from RTF. Returns True only when the tag
    ''' update succeeded.
    ''' </summary>
    Friend Function setElementTaggedValue(ByRef pRepository As EA.Repository, ByRef pElement As EA.Element, ByVal pTVName As String, ByVal pValue As String, _
                                Optional ByVal pAllowNullValue As Boolean = True, _
                                Optional ByVal isRTF As Boolean = False) As Boolean

        'Purpose        :  sets the value of a tagged value attached to an element based on 
        '               :  user preferencees 
        'Inputs         :  repository, Element, TV for lookup, hidden allowance, bought in value
        'Outputs        :  true or false 

        Dim tv As EA.TaggedValue
        Dim exp As Exception

        Try
            'check element is or is not locked 
            If pElement.Locked Then
                PririLia.VELVIVANLogForm.info("Element " & pElement.Name & "islocked so tagged value " & pTVName & " has not been updated", PririLia.VELVIVANLogForm.VELVIVANLogLevel.debugInfo, "")
                Return False
            End If

            'look at the string providing the value for the tagged value when the attribute is visible 
            If Len(pValue) < 1 And pAllowNullValue = False Then
                Return False
            End If

            'look for a TV in the Element's collection by the Tag value of the responsibility 
            tv = Nothing
            ' Any failure of GetByName is swallowed, leaving tv as Nothing so that a new tag is
            ' added under the name.
            Try
                ' The Count test skips the lookup on an empty collection.
                If (pElement.TaggedValues.Count) > 0 Then
                    tv = pElement.TaggedValues.GetByName(pTVName)
                End If
            Catch exp
                'do nothing 
            End Try
            'now check if the tagged value exists or not 
            If tv Is Nothing Then
                'add the required tagged value to the element
                'Order approach TV by length, if longer than 255 add as Memo, then update
                'everthing becaause the value is stored in the Notes. Then load the RTF content
                'to desplay the data 
                If (Len(pValue) > MaxSizeOfTaggedValue) Or (isRTF = True) Then
                    tv = pElement.TaggedValues.AddNew(pTVName, tv_memo)
                    tv.Notes = pValue
                    'the value stored as RTF which will need to be translated befor display 
                    If isRTF = True Then
                        ' Replaces the raw copy set above with the text converted from RTF into
                        ' the repository's own notes format. For plain long text the raw copy
                        ' stays.
                        tv.Notes = pRepository.GetFieldFromFormat("RTF", pValue)
                    End If
                Else
                    tv = pElement.TaggedValues.AddNew(pTVName, pValue)
                End If

            Else
                If (Len(pValue) > MaxSizeOfTaggedValue) Or (isRTF = True) Then
                    ' An existing tag switching to the memo form gets the marker in Value and the
                    ' text in Notes.
                    tv.Value = tv_memo
                    'the value stored as RTF which will need to be translated befor display 
                    tv.Notes = pValue
                    If isRTF = True Then
                        tv.Notes = pRepository.GetFieldFromFormat("RTF", pValue)
                    End If
                Else
                    ' Going back to a short value leaves any earlier Notes text in place. Readers
                    ' ignore it because Value no longer equals the marker.
                    tv.Value = pValue
                End If
            End If

            'put the value in the tagged value
            If Not tv Is Nothing Then
                ' When tv.Update returns False the function returns False without refreshing. On
                ' success the collection and element are refreshed so later reads see the new tag.
                If tv.Update Then
                    pElement.TaggedValues.Refresh()
                    pElement.Update()
                    pElement.Refresh()
                    Return True
                End If
            End If
        Catch exp
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions - Set Tagged value Data error ", exp.ToString)
        End Try

        Return False

    End Function
    ''' <summary>
    ''' Prints the given heading and every tag name and value of the element.
    ''' </summary>
    Public Sub outputElementTVsToDebugWindow(ByVal pM As String, ByVal pElement As EA.Element)

        Dim msg As Object
        Dim tvIndex As Integer

        'Purpose    : temp subroutine to aid debeugging
        '           : sends TV data to debug window 
        'Inputs     : element 

        Try
            ' Debug.Print output appears only in builds with DEBUG defined.
            Debug.Print("----------------------------------------------")
            msg = ""
            Debug.Print(pM)
            If pElement.TaggedValues.Count > 0 Then
                For tvIndex = 0 To pElement.TaggedValues.Count - 1
                    ' GetAt returns Object, so name and value are late bound here.
                    msg = "Name = " & pElement.TaggedValues.GetAt(tvIndex).name & " value = " & pElement.TaggedValues.GetAt(tvIndex).value
                    Debug.Print(msg)
                Next
            End If

        Catch exp As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions -  out TVs exception", exp.ToString)
        End Try

    End Sub

#End Region

#Region "Connector"
    ''' <summary>
    ''' Connector counterpart of the element reader, with the same empty string result for a missing
    ''' tag or a failure.
    ''' </summary>
    Friend Function getConnectorTaggedValueValue(ByVal pRepository As EA.Repository, ByVal pConnector As EA.Connector, ByVal pTV As String) As String

        'Purpose    : returns the specified stored tagged as a string value
        'Inputs     : ref to repository, Connector and name of TaggedValue
        'Outputs    : string value of the TaggedValue

        Dim EATV As EA.ConnectorTag

        Try
            'loop though tagged values for en element to find a match 
            For Each EATV In pConnector.TaggedValues
                If EATV.Name = pTV Then
                    Return tvConnectorValueFrom(pRepository, EATV)
                End If
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions - Get Tagged value Data error ", ex.ToString)
        End Try
        Return ""
    End Function
    Friend Function getConnectorTaggedValue(ByVal pRepository As EA.Repository, ByVal pConnector As EA.Connector, ByVal pTV As String) As EA.ConnectorTag

        'Purpose    : returns the tagged value if found 
        'Inputs     : ref to repository, Connector and name of TaggedValue
        'Outputs    : the TaggedValue if found 

        Dim EATV As EA.ConnectorTag

        Try
            'loop though tagged values for en element to find a match 
            For Each EATV In pConnector.TaggedValues
                If EATV.Name = pTV Then
                    Return EATV
                End If
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions - Get Tagged value Data error ", ex.ToString)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Reads the value of a connector tag by looking it up again through ConnectorID. When several
    ''' tags share the name, the last one wins.
    ''' </summary>
    Private Function tvConnectorValueFrom(ByRef pRepository As EA.Repository, ByVal tv As EA.ConnectorTag) As String

        'Purpose    : retrieves a tagged value value from the selected responsibilites for the element 
        'Inputs     : Repository, Element 
        'Outputs    : tagged value value for specified tagged value

        Dim EAConn As EA.Connector
        Dim EATV As EA.ConnectorTag
        Dim tvValue As String
        Dim pPropertType As EA.PropertyType
        Dim EATVItem As EA.ConnectorTag

        'reads the data

        Try
            For Each pPropertType In pRepository.PropertyTypes
                If pPropertType.Tag = tv.Name Then
                    If pPropertType.Detail.Contains("Authors") Then
                        Dim obj As Object
                        For Each obj In pRepository.Authors
                            Debug.Print("Author = " & obj.name)
                        Next
                    End If
                End If
            Next
            'get the owning connector 
            EAConn = pRepository.GetConnectorByID(tv.ConnectorID)
            'declare the EA tagged value
            EATV = Nothing
            'find the tagged value on the connector
            For Each EATVItem In EAConn.TaggedValues
                If EATVItem.Name = tv.Name Then
                    EATV = EATVItem
                End If
            Next
            'set the value of the taggedValue record
            tvValue = EATV.Value
            tv = EATV
            ' The same memo rule as for elements: the marker in Value means the text is in Notes.
            If tv.Value = tv_memo Then
                'in this casee read from the notes as this is too big to store as a 255 char element
                Return tv.Notes
            Else
                Return tv.Value
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions - Unable to print tagged value for TV: " & tv.Name, ex.ToString)
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Connector counterpart of setElementTaggedValue. There is no lock check, and the connector is
    ''' updated but not refreshed after a successful tag update.
    ''' </summary>
    Public Function setConnectorTaggedValue(ByRef pRepository As EA.Repository, ByRef pConnector As EA.Connector, ByVal pTVName As String, ByVal pValue As String, _
                                Optional ByVal pAllowNullValue As Boolean = True, _
                                Optional ByVal isRTF As Boolean = False) As Boolean
        'Purpose    : sets the value of a tagged value attached to a connector
        'Inputs     : repository, Connector, TV for lookup, hidden allowance, value
        'Outputs    : true or false 

        Dim tv As EA.ConnectorTag
        Dim exp As Exception

        Try
            'look at the string providing the value for the tagged value when the attribute is visible 
            If Len(pValue) < 1 And pAllowNullValue = False Then
                Return False
            End If
            'look for a TV in the Connector's collection by the Tag value of the responsibility 
            tv = Nothing
            Try
                If (pConnector.TaggedValues.Count) > 0 Then
                    ' Lookup failures are swallowed so a missing tag is added instead.
                    tv = pConnector.TaggedValues.GetByName(pTVName)
                End If
            Catch exp
                'do nothing 
            End Try

            'now check if the tagged value exists or not 
            If tv Is Nothing Then
                'add the required tagged value to the connector
                'Order approach TV by length, if longer than 255 add as Memo, then update
                'everthing becaause the value is stored in the Notes. Then load the RTF content
                'to desplay the data 
                If (Len(pValue) > MaxSizeOfTaggedValue) Or (isRTF = True) Then
                    tv = pConnector.TaggedValues.AddNew(pTVName, tv_memo)
                    tv.Notes = pValue
                    'the value stored as RTF which will need to be translated befor display 
                    If isRTF = True Then
                        tv.Notes = pRepository.GetFieldFromFormat("RTF", pValue)
                    End If
                Else
                    tv = pConnector.TaggedValues.AddNew(pTVName, pValue)
                End If
            Else
                ' Long or RTF text goes to Notes with the marker in Value. Notes from an earlier
                ' memo remain when a short value is written later.
                If (Len(pValue) > MaxSizeOfTaggedValue) Or (isRTF = True) Then
                    tv.Value = tv_memo
                    'the value stored as RTF which will need to be translated befor display 
                    tv.Notes = pValue
                    If isRTF = True Then
                        tv.Notes = pRepository.GetFieldFromFormat("RTF", pValue)
                    End If
                Else
                    tv.Value = pValue
                End If
            End If

            'put the value in the tagged value
            If Not tv Is Nothing Then
                ' When tv.Update returns False the function returns False and the connector is not
                ' updated.
                If tv.Update Then
                    pConnector.TaggedValues.Refresh()
                    pConnector.Update()
                    Return True
                End If
            End If
        Catch exp
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions - Set Tagged value Data error ", exp.ToString)
        End Try

        Return False
    End Function
#End Region

#Region "Attribute"
    ''' <summary>
    ''' Attribute counterpart of the element reader, with an empty string for a missing tag or a
    ''' failure.
    ''' </summary>
    Friend Function getAttributeTaggedValueValue(ByVal pRepository As EA.Repository, ByVal pAttribute As EA.Attribute, ByVal pTV As String) As String

        'Purpose        :  returns the specified stored tagged as a string value
        'Inputs         :  ref to repository, Attribute and name of TaggedValue
        'Outputs        :  string value of the TaggedValue

        Dim EATV As EA.AttributeTag

        Try
            'loop though tagged values for en element to find a match 
            For Each EATV In pAttribute.TaggedValues
                If EATV.Name = pTV Then
                    Return tvAttributeValueFrom(pRepository, EATV)
                End If
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions - Get Tagged value Data error ", ex.ToString)
        End Try
        Return ""
    End Function
    Friend Function getAttributeTaggedValue(ByVal pRepository As EA.Repository, ByVal pAttribute As EA.Attribute, ByVal pTV As String) As EA.AttributeTag

        'Purpose        :  returns the tagged value if found 
        'Inputs         :  ref to repository, Attribute and name of TaggedValue
        'Outputs        :  the TaggedValue if found 

        Dim EATV As EA.AttributeTag

        Try
            'loop though tagged values for en element to find a match 
            For Each EATV In pAttribute.TaggedValues
                If EATV.Name = pTV Then
                    Return EATV
                End If
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions - Get Tagged value Data error ", ex.ToString)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Reads the value of an attribute tag by looking it up again through AttributeID. When several
    ''' tags share the name, the last one wins.
    ''' </summary>
    Private Function tvAttributeValueFrom(ByRef pRepository As EA.Repository, ByVal tv As EA.AttributeTag) As String

        'Purpose        :  retrieves a tagged value value from an attribute
        'Inputs         :  ref to repository and tagged value
        'Outputs        :  string containing tagged value value for specified tagged value

        Dim EAAttr As EA.Attribute
        Dim EATV As EA.AttributeTag
        Dim tvValue As String
        Dim pProperty As EA.PropertyType
        Dim EATVItem As EA.AttributeTag

        Try
            For Each pProperty In pRepository.PropertyTypes
                If pProperty.Tag = tv.Name Then
                    If pProperty.Detail.Contains("Authors") Then
                        Dim obj As Object
                        For Each obj In pRepository.Authors
                            Debug.Print("Author = " & obj.name)
                        Next
                    End If
                End If
            Next
            EAAttr = pRepository.GetAttributeByID(tv.AttributeID)
            'declare the EA tagged value
            EATV = Nothing
            'find the tagged value on the attribute
            For Each EATVItem In EAAttr.TaggedValues
                If EATVItem.Name = tv.Name Then
                    EATV = EATVItem
                End If
            Next
            'set the value of the taggedValue record
            tvValue = EATV.Value
            tv = EATV
            If tv.Value = tv_memo Then
                'in this casee read from the notes as this is too big to store as a 255 char element
                Return tv.Notes
            Else
                Return tv.Value
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions - Unable to print tagged value for TV: " & tv.Name, ex.ToString)
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Attribute counterpart of setElementTaggedValue. There is no lock check, and the attribute is
    ''' updated but not refreshed after a successful tag update.
    ''' </summary>
    Public Function setAttributeTaggedValue(ByRef pRepository As EA.Repository, ByRef pAttribute As EA.Attribute, ByVal pTVName As String, ByVal pValue As String, _
                                Optional ByVal pAllowNullValue As Boolean = True, _
                                Optional ByVal isRTF As Boolean = False) As Boolean

        'Purpose    : sets the value of a tagged value attached to an attribute based on user preferencees 
        'Inputs     : repository, Attribute, TV for lookup, hidden allowance, bought in value
        'Outputs    : true or false 

        Dim tv As EA.AttributeTag
        Dim exp As Exception

        Try
            'look at the string providing the value for the tagged value when the attribute is visible 
            If Len(pValue) < 1 And pAllowNullValue = False Then
                Return False
            End If

            'look for a TV in the Attribute's collection by the Tag value of the responsibility 
            tv = Nothing
            Try
                If (pAttribute.TaggedValues.Count) > 0 Then
                    ' Lookup failures are swallowed so a missing tag is added instead.
                    tv = pAttribute.TaggedValues.GetByName(pTVName)
                End If
            Catch exp
                'do nothing 
            End Try
            'now check if the tagged value exists or not 
            If tv Is Nothing Then
                'add the required tagged value to the attribute
                'Order approach TV by length, if longer than 255 add as Memo, then update
                'everthing becaause the value is stored in the Notes. Then load the RTF content
                'to desplay the data 
                If (Len(pValue) > MaxSizeOfTaggedValue) Or (isRTF = True) Then
                    tv = pAttribute.TaggedValues.AddNew(pTVName, tv_memo)
                    tv.Notes = pValue
                    'the value stored as RTF which will need to be translated befor display 
                    If isRTF = True Then
                        tv.Notes = pRepository.GetFieldFromFormat("RTF", pValue)
                    End If
                Else
                    tv = pAttribute.TaggedValues.AddNew(pTVName, pValue)
                End If

            Else
                ' Long or RTF text goes to Notes with the marker in Value. Notes from an earlier
                ' memo remain when a short value is written later.
                If (Len(pValue) > MaxSizeOfTaggedValue) Or (isRTF = True) Then
                    tv.Value = tv_memo
                    'the value stored as RTF which will need to be translated befor display 
                    tv.Notes = pValue
                    If isRTF = True Then
                        tv.Notes = pRepository.GetFieldFromFormat("RTF", pValue)
                    End If
                Else
                    tv.Value = pValue
                End If
            End If

            'put the value in the tagged value
            If Not tv Is Nothing Then
                ' When tv.Update returns False the function returns False and the attribute is not
                ' updated.
                If tv.Update Then
                    pAttribute.TaggedValues.Refresh()
                    pAttribute.Update()
                    Return True
                End If
            End If
        Catch exp
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions - Set Tagged value Data error ", exp.ToString)
        End Try

        Return False
    End Function
#End Region

#Region "General"
    'these functions are used to manipulate the tag values prefix text
    Public Function isTaggedValue(ByVal pValue As String) As Boolean
        'Purpose    : Tests to see if a string prefix value is attached to the start of a data field
        'Inputs     : string to test
        'Outputs    : true if prefix found 

        Try
            ' Left returns an empty string for Nothing and never more than the string holds, so
            ' Nothing or short input gives False. A negative length raises an exception, which is
            ' logged before False is returned.
            If Left(pValue, ElementDefinitions.cTVLength) = "TV." Then
                Return True
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions - isTaggedValue exception", ex.ToString)
        End Try
        Return False
    End Function
    Public Function FormatTaggedValueToStore(ByVal pValue As String) As String
        'Purpose    : adds the tagged value prefix to the string 
        'Inputs     : string to be formatted
        'Outputs    : string with prexis added to string 
        Try
            ' For example, "Owner" becomes "TV.Owner". A value that already has the prefix gets a
            ' second one.
            Return "TV." & pValue
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions - FormatTaggedValueToStore exception", ex.ToString)
            Return ""
        End Try

    End Function
    Public Function FormatTaggedValueToDisplay(ByVal pValue As String) As String
        'Purpose    : removes the prexis string from the tagged value
        'Inputs     : string to be formated
        'Outputs    : string with prexis removed 
        Try
            If isTaggedValue(pValue) Then
                'if a tagged value strip out the prefix 
                Return Right(pValue, Len(pValue) - Len("TV."))
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Tagged Value Functions -  FormatTaggedValueToDisplay exception", ex.ToString)
        End Try
        ' A value without the prefix, or Nothing, yields an empty string rather than the input.
        Return ""
    End Function
#End Region


End Module
