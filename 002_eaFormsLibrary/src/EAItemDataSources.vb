''' <summary>
''' The lists of data sources a designer can bind a control to, by form type. Every function
''' returns a new ArrayList, or Nothing for a form type that has no list.
''' </summary>
Friend Module EAItemDataSources

    ''' <summary>
    ''' Only Element and Connector have lists here; any other form type, or an exception, gives
    ''' Nothing. pElementType only matters when it is "Package".
    ''' </summary>
    Friend Function getContentSourcesForEAItem(ByVal pFormType As EAFFormType, ByVal pElementType As String) As ArrayList
        Try
            Select Case pFormType
                Case EAFFormType.Element
                    ' The shared element list comes back new on each call, so adding to it here
                    ' does not change later calls.
                    Dim content As ArrayList = getContentSourcesForBasicElements()
                    content.Add("elementID")
                    content.Add("elementGUID")
                    If pElementType = "Package" Then content.Add("package.IsVersionControlled")
                    ' Sorting happens before the two special entries are added, so the linked
                    ' element field and the tagged value option always end the list.
                    content.Sort()
                    content.Add(ctbLinkedElementField)
                    content.Add(cSpecifyATaggedValue)
                    Return content
                Case EAFFormType.Connector
                    ' This list is already in alphabetical order and is not sorted; the tagged
                    ' value option goes last.
                    Dim content As New ArrayList From {"connector.Alias", "connector.Direction", "connector.Name",
                                                       "connector.Notes", "connector.Stereotype", "connector.Type"}
                    content.Add(cSpecifyATaggedValue)
                    Return content
            End Select
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a new list on each call, so callers may add entries to it.
    ''' </summary>
    Friend Function getContentSourcesForBasicElements() As ArrayList
        Dim content As New ArrayList From {"element.Alias", "element.Author", "element.Complexity", "element.Created",
            "element.Difficulty", "element.GenType", "element.Keywords", "element.Modified", "element.Name",
            "element.Notes", "element.Phase", "element.Priority", "element.SortOrder", "element.Status",
            "element.Stereotype", "element.Type", "element.Version", "element.Visibility", "element.Genfile",
            "element.Multiplicity", "element.Locked"}
        ' The last four entries are out of order as written; sorting moves them into place, for
        ' example "element.Locked" ahead of "element.Modified".
        content.Sort()
        Return content
    End Function

    ''' <summary>
    ''' Unlike the element list, this one is not sorted and has no tagged value option.
    ''' </summary>
    Friend Function getContentSourcesForAttributes() As ArrayList
        Dim content As New ArrayList From {"attribute.Alias", "attribute.AllowDuplicates", "attribute.ClassifiedID",
            "attribute.Container", "attribute.Containment", "attribute.Default", "attribute.IsCollection",
            "attribute.IsConst", "attribute.IsDerived", "attribute.IsID", "attribute.IsOrdered", "attribute.IsStatic",
            "attribute.Length", "attribute.LowerBound", "attribute.Name", "attribute.Notes", "attribute.Pos",
            "attribute.Precision", "attribute.Scale", "attribute.Stereotype", "attribute.SubsettedProperty",
            "attribute.Type", "attribute.UpperBound", "attribute.Visibility"}
        Return content
    End Function

    ' rich text boxes are offered the notes and a tagged value
    Friend Function getContentSourcesForElementForRTB(ByVal pFormType As EAFFormType) As ArrayList
        ' Rich text boxes get only the notes field and the tagged value option, in that order.
        Return New ArrayList From {"element.Notes", cSpecifyATaggedValue}
    End Function

    Friend Function getContentSourcesForConnectorForRTB(ByVal pFormType As EAFFormType) As ArrayList
        ' Same shape as the element list: the notes field, then the tagged value option.
        Return New ArrayList From {"connector.Notes", cSpecifyATaggedValue}
    End Function

End Module
