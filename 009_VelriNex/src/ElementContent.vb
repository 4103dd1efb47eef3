''' <summary>
''' Reads and writes individual properties of repository elements by selector strings such as
''' "element.Name", and builds pick lists of reference values and stereotypes. setElementValue and
''' getElementValue are the two sides of one contract: a selector such as "element.Complexity" is
''' written from text by one and read back as text by the other, and the Complexity and Locked
''' values round-trip through the same strings. getElementValue routes selectors beginning "TV" to
''' tagged-value lookup and everything else to geteValue. Failures are reported through
''' PririLia.VELVIVANLogForm rather than thrown, so callers get False, an empty string or a partial
''' list instead of an exception.
''' </summary>
Public Module ElementContent

    ''' <summary>
    ''' Reference names for general types; only cGTRequirement and cGTStatus are matched in
    ''' getGeneralTypeDataForElement, where the name itself is passed as the repository reference
    ''' list to load.
    ''' </summary>
    Const cGTStatus As String = "Status"
    Const cGTConstraint As String = "Constraint"
    Const cGTConstraintStaus As String = "Constraint Status"
    Const cGTDifficulty As String = "Difficulty"
    Const cGTPriority As String = "Priority"
    Const cGTTestStatus As String = "Test Status"
    Const cGTRequirement As String = "Requirement"
    Const cGTScenario As String = "Scenario"

    ''' <summary>
    ''' Returns False only when the element is locked (for any field other than "element.Locked") or
    ''' an exception is caught; an unknown field or an invalid priority, type or visibility is
    ''' logged but still returns True. Each case assigns the property and calls Update to persist
    ''' it, and the shared tail then refreshes the element and advises the repository of the change.
    ''' </summary>
    Friend Function setElementValue(ByRef pRepository As EA.Repository, ByRef pElement As EA.Element, _
                                    ByVal pField As String, ByVal pValue As String, Optional ByVal isRTF As Boolean = False) As Boolean
        Try
            ' The lock check skips "element.Locked" so that a locked element can still be unlocked
            ' through this method.
            If pElement.Locked And pField <> "element.Locked" Then
                PririLia.VELVIVANLogForm.info("Element " & pElement.Name & " locked - field " & pField & " not updated")
                Return False
            End If
            Select Case pField

                Case "element.SortOrder"
                    pElement.TreePos = ConvertItemToCorrectFormatForEA(pRepository, pValue, EATypes.EAString)
                    pElement.Update()
                Case "element.Genfile"
                    pElement.Genfile = ConvertItemToCorrectFormatForEA(pRepository, pValue, EATypes.EAString)
                    pElement.Update()
                Case "element.Alias"
                    pElement.Alias = ConvertItemToCorrectFormatForEA(pRepository, pValue, EATypes.EAString)
                    pElement.Update()
                Case "element.Author"
                    pElement.Author = ConvertItemToCorrectFormatForEA(pRepository, pValue, EATypes.EAString)
                    pElement.Update()
                Case "element.Complexity"
                    ' Text is mapped to the numeric scale 1 to 3, matching the reverse mapping in
                    ' geteValue; any other text leaves Complexity as it was, though Update is
                    ' still called.
                    Select Case pValue
                        Case "Easy"
                            pElement.Complexity = 1
                        Case "Medium"
                            pElement.Complexity = 2
                        Case "Difficult"
                            pElement.Complexity = 3
                    End Select
                    pElement.Update()
                Case "element.Created"
                    pElement.Created = ConvertItemToCorrectFormatForEA(pRepository, pValue, EATypes.EAString)
                    pElement.Update()
                Case "element.Difficulty"
                    pElement.Difficulty = ConvertItemToCorrectFormatForEA(pRepository, pValue, EATypes.EAString)
                    pElement.Update()
                Case "element.GenType"
                    pElement.Gentype = ConvertItemToCorrectFormatForEA(pRepository, pValue, EATypes.EAString)
                    pElement.Update()
                Case "element.Keywords"
                    pElement.Tag = ConvertItemToCorrectFormatForEA(pRepository, pValue, EATypes.EAString)
                    pElement.Update()
                Case "element.Locked"
                    ' Only "element.Locked" reaches this case while the element is locked; asking
                    ' to lock it again returns True at once, skipping Refresh and
                    ' AdviseElementChange. The "True" compared here is the text geteValue returns
                    ' for a locked element.
                    If pElement.Locked And pValue = "True" Then
                        Return True
                    End If
                    pElement.Locked = ConvertItemToCorrectFormatForEA(pRepository, pValue, EATypes.EABoolean)
                    ' Update runs only when the assignment has left the element unlocked; when the
                    ' new value locks it, Update is skipped.
                    If pElement.Locked = False Then pElement.Update()
                Case "element.Modified"
                    ' Modified, Multiplicity, Name, Phase, Version and Visibility are assigned the
                    ' raw text without going through ConvertItemToCorrectFormatForEA.
                    pElement.Modified = (pValue)
                    pElement.Update()
                Case "element.Multiplicity"
                    pElement.Multiplicity = (pValue)
                    pElement.Update()
                Case "element.Name"
                    pElement.Name = (pValue)
                    pElement.Update()
                Case "element.Notes"
                    ' isRTF is passed on only for notes, so only this field's conversion receives
                    ' the caller's RTF flag.
                    pElement.Notes = ConvertItemToCorrectFormatForEA(pRepository, pValue, EATypes.EAString, isRTF)
                    pElement.Update()
                Case "element.Phase"
                    pElement.Phase = (pValue)
                    pElement.Update()
                Case "element.Priority"
                    ' Priority, type and visibility are checked before assignment; invalid text
                    ' leaves the property unchanged and skips Update.
                    If isValidPriority(pValue) Then
                        pElement.Priority = ConvertItemToCorrectFormatForEA(pRepository, pValue, EATypes.EAString)
                        pElement.Update()
                    Else
                        PririLia.VELVIVANLogForm.info("Invalid priority - " & pValue & " - ignored")
                    End If
                Case "element.Status"
                    pElement.Status = ConvertItemToCorrectFormatForEA(pRepository, pValue, EATypes.EAString)
                    pElement.Update()

                Case "element.Stereotype"
                    pElement.Stereotype = ConvertItemToCorrectFormatForEA(pRepository, pValue, EATypes.EAString)
                    pElement.Update()

                Case "element.Type"
                    If isValidElementType(pValue) Then
                        pElement.Type = ConvertItemToCorrectFormatForEA(pRepository, pValue, EATypes.EAString)
                        pElement.Update()
                    Else
                        PririLia.VELVIVANLogForm.info("Invalid element type - " & pValue & " - ignored")
                    End If
                Case "element.Version"
                    pElement.Version = (pValue)
                    pElement.Update()
                Case "element.Visibility"
                    If isValidVisibility(pValue) Then
                        pElement.Visibility = (pValue)
                        pElement.Update()
                    Else
                        PririLia.VELVIVANLogForm.info("Invalid visibility - " & pValue & " - ignored")
                    End If
                ' An unrecognised field is reported, but execution continues to the refresh below
                ' and the method returns True.
                Case Else
                    PririLia.VELVIVANLogForm.reportException("Set element value from control error : " & pField & _
                                                           " text " & pValue)
            End Select
            ' Refresh and the change advice run after every handled case, including those where
            ' validation rejected the value and nothing was changed.
            pElement.Refresh()
            pRepository.AdviseElementChange(pElement.ElementID)

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(" set element value from control exception : " & ex.ToString())
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns "" for the selector "n/a", for unknown selectors and on any exception.
    ''' </summary>
    Friend Function getElementValue(ByVal pRepository As EA.Repository, ByVal pElement As EA.Element, ByVal pvalue As String) As String
        getElementValue = ""
        Try
            If pvalue = "n/a" Then
                Return ""

            End If
            ' Selectors starting with "TV" name a tagged value; the first three characters are
            ' dropped, so "TV:Owner" looks up the tagged value "Owner".
            If (Left(pvalue, 2) = "TV") Then
                Return getElementTaggedValueValue(pRepository, pElement, Right(pvalue, Len(pvalue) - 3))
            Else
                Return geteValue(pRepository, pElement, pvalue)
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VELVIVAN Element Content - get element value exception " & ex.ToString())
            ' getElementValue was set to "" on entry, so this returns an empty string.
            Return getElementValue
        End Try
    End Function

    ''' <summary>
    ''' Returns "" for any selector not listed below, since the result is initialised before the
    ''' Select; on an exception, whatever had been assigned before it is returned.
    ''' </summary>
    Private Function geteValue(ByVal pRepository As EA.Repository, ByVal pElement As EA.Element, _
                                                 ByVal pValue As String) As String
        geteValue = ""
        Dim pPackage As EA.Package
        Try


            Select Case pValue
            'Element Properties

                Case "elementID"
                    geteValue = pElement.ElementID

                Case "elementGUID"
                    geteValue = pElement.ElementGUID

                Case "elementObjectType"
                    geteValue = pElement.ObjectType

                Case "elementMetaType"
                    geteValue = pElement.MetaType

                Case "element.SortOrder"
                    geteValue = pElement.TreePos

                Case "element.Genfile"
                    geteValue = pElement.Genfile

                Case "element.Alias"
                    geteValue = pElement.Alias

                Case "element.Author"
                    geteValue = pElement.Author

                Case "element.Complexity"
                    ' A Complexity outside 1 to 3 yields "", as no case matches.
                    Select Case pElement.Complexity
                        Case 1
                            geteValue = "Easy"
                        Case 2
                            geteValue = "Medium"
                        Case 3
                            geteValue = "Difficult"
                    End Select

                Case "element.Created"
                    geteValue = pElement.Created
                Case "element.Difficulty"
                    geteValue = pElement.Difficulty
                Case "element.GenType"
                    geteValue = pElement.Gentype
                Case "element.Keywords"
                    geteValue = pElement.Tag
                Case "element.Modified"
                    geteValue = pElement.Modified
                Case "element.Name"
                    geteValue = pElement.Name
                Case "element.Notes"
                    geteValue = pElement.Notes
                    ' Trailing line feeds and carriage returns are trimmed, so notes stored as
                    ' "Text" followed by CR LF are returned as "Text"; leading and inner line
                    ' breaks are kept.
                    Dim charsToTrim() As Char = {ChrW(10), ChrW(13)}
                    geteValue = geteValue.TrimEnd(charsToTrim)
                Case "element.Phase"
                    geteValue = pElement.Phase
                Case "element.Priority"
                    geteValue = pElement.Priority
                Case "element.Status"
                    geteValue = pElement.Status
                Case "element.Stereotype"
                    geteValue = pElement.Stereotype
                Case "element.Type"
                    geteValue = pElement.Type
                Case "element.Version"
                    geteValue = pElement.Version
                Case "element.Visibility"
                    geteValue = pElement.Visibility
                Case "element.Multiplicity"
                    geteValue = pElement.Multiplicity
                Case "element.Locked"
                    ' The Boolean becomes "True" or "False", the text setElementValue compares
                    ' against for the Locked field.
                    geteValue = pElement.Locked
                Case "package.IsVersionControlled"
                    ' The version-control flag is read only for elements of type "Package", by
                    ' fetching the package with the same GUID; for any other type the result stays
                    ' "".
                    If pElement.Type = "Package" Then
                        pPackage = pRepository.GetPackageByGuid(pElement.ElementGUID)
                        geteValue = pPackage.IsVersionControlled
                    End If


            End Select
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VELVIVAN Element Content -  get element value exception " & ex.ToString())

        End Try
    End Function
    ''' <summary>
    ''' For "Requirement" or "Status" the entries of the repository reference list of that name are
    ''' copied into a new list; any other type gets an empty list, and a failure returns whatever
    ''' was collected so far.
    ''' </summary>
    Public Function getGeneralTypeDataForElement(ByVal pRepository As EA.Repository, ByVal pElementType As String) As ArrayList
        Dim pGeneralTypeList As New ArrayList
        Try
            pGeneralTypeList.Clear()
            Select Case pElementType
                Case cGTRequirement, cGTStatus
                    Dim myReferenceList As EA.Reference = pRepository.GetReferenceList(pElementType)
                    ' Entries are read by index from 0 to Count - 1, so an empty reference list
                    ' leaves the result empty.
                    For myReferenceCount As Integer = 0 To myReferenceList.Count - 1
                        pGeneralTypeList.Add(myReferenceList.GetAt(myReferenceCount))
                    Next myReferenceCount
                Case Else
                    Return pGeneralTypeList

            End Select
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VELVIVAN Element Content - getGeneral Type Data For Element exception", ex.ToString)
            Return pGeneralTypeList
        End Try
        Return pGeneralTypeList
    End Function

    ''' <summary>
    ''' Collects stereotypes for one object type from two sources: stereotypes already used by
    ''' objects of that type, then stereotypes declared as applying to it.
    ''' </summary>
    Public Function CreateElementStereotypeList(ByVal pRepository As EA.Repository, Optional ByVal pElementType As String = "Class") As ArrayList
        Dim pElementStereoTypeList As New ArrayList
        ' Without a repository there is nothing to query, so an empty list is returned.
        If pRepository Is Nothing Then Return pElementStereoTypeList


        ' The type is lowercased before it goes into both queries, so the default "Class" is
        ' queried as "class".
        pElementType = pElementType.ToLower
        Try
            pElementStereotypeList.Clear()

            ' Single quotes are doubled before being placed in the SQL literal, so a type such as
            ' O'Brien is sent as O''Brien and stays inside the quotes.
            Dim mySQL = "select Distinct Stereotype FROM t_object where (Object_Type = '" & pElementType.Replace("'", "''") & "' )  "
            Dim myXMLString As String = pRepository.SQLQuery(mySQL)
            ' SQLQuery returns its result as XML text; each row is cut out between the Row tags
            ' and its Stereotype value between the Stereotype tags.
            For Each row As String In TypeConversions.findTextBetween(myXMLString, "<Row>", "</Row>")
                Dim myStereotype As String = TypeConversions.findFirstTextBetween(row, "<Stereotype>", "</Stereotype>")
                ' Objects with no stereotype are listed as "<All>", so the first query yields at
                ' most one such entry per distinct empty value.
                If myStereotype = "" Then myStereotype = "<All>"
                pElementStereotypeList.Add(myStereotype)
            Next

            Dim mySQL2 = "select Stereotype FROM t_stereotypes where (AppliesTo = '" & pElementType.Replace("'", "''") & "' )  "
            Dim myXMLString2 As String = pRepository.SQLQuery(mySQL2)
            For Each row As String In TypeConversions.findTextBetween(myXMLString2, "<Row>", "</Row>")
                Dim myStereotype As String = TypeConversions.findFirstTextBetween(row, "<Stereotype>", "</Stereotype>")
                ' Stereotypes already collected from the first query are not added twice; the
                ' containment check is made on the text as returned, before any empty value
                ' becomes "<All>".
                If Not pElementStereotypeList.Contains(myStereotype) Then
                    If myStereotype = "" Then myStereotype = "<All>"
                    pElementStereotypeList.Add(myStereotype)
                End If

            Next

        Catch ex As Exception
            ' On an exception the entries gathered before it remain in the list that is returned.
            PririLia.VELVIVANLogForm.reportException("VELVIVAN Element Content - stereotype Create List exception", ex.ToString)

        End Try

        Return pElementStereotypeList
    End Function

End Module
