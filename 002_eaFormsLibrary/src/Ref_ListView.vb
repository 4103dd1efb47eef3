''' <summary>
''' Place any defined values in here
''' </summary>
Module Ref_ListView

    ''' <summary>
    ''' Source names for list views. Most are control-style lv names, while clvElementFiles uses the
    ''' same element.-qualified form as the strings added directly below.
    ''' </summary>
    Friend Const clvActors As String = "lvActors"
    Friend Const clvPreConditions As String = "lvPreConditions"
    Friend Const clvPostConditions As String = "lvPostConditions"
    Friend Const clvAttributes As String = "lvAttributes"
    Friend Const clvOperations As String = "lvOperations"
    Friend Const clvLinks As String = "lvLinks"
    Friend Const clvElements As String = "lvElements"
    Friend Const clvTaggedValues As String = "lvTaggedValues"
    Friend Const clvElementFiles As String = "element.Files"
    Friend Const clvPackages As String = "lvPackages"
    Friend Const clvConnTags As String = "lvConnTags"

    ''' <summary>
    ''' Get the list of sources that can fill a list view for the given form and item type
    ''' </summary>
    Friend Function getEAItemListViewContentSources(ByVal pEAFormType As EAFFormType, ByVal pEAItemType As String) As ArrayList
        Dim lvSources As New ArrayList
        Try
            ' In the element editor, packages get only elements, packages and tagged values. Other
            ' element types first get sources for their type (actors and conditions for UseCase,
            ' attributes and operations for Class), then a common set shared by every non-package
            ' element.
            Select Case pEAFormType
                Case EAFFormType.bcElementEditor
                    If pEAItemType = "Package" Then
                        lvSources.Add(clvElements)
                        lvSources.Add(clvPackages)
                        lvSources.Add(clvTaggedValues)
                    Else
                        Select Case pEAItemType
                            Case "UseCase"
                                lvSources.Add(clvActors)
                                lvSources.Add(clvPreConditions)
                                lvSources.Add(clvPostConditions)
                            Case "Class"
                                lvSources.Add(clvAttributes)
                                lvSources.Add(clvOperations)
                        End Select
                        lvSources.Add(clvTaggedValues)
                        lvSources.Add(clvLinks)
                        lvSources.Add(clvElements)
                        ' These element.-qualified names match collections of EA.Element, in the
                        ' same prefixed form used for element combo box reference names.
                        lvSources.Add("element.Attributes")
                        lvSources.Add("element.AttributesEx")
                        lvSources.Add("element.BaseClasses")
                        lvSources.Add("element.Connectors")
                        lvSources.Add("element.Constraints")
                        lvSources.Add("element.ConstraintsEx")
                        lvSources.Add("element.CustomProperties")
                        lvSources.Add("element.Diagrams")
                        lvSources.Add("element.Efforts")
                        lvSources.Add("element.Elements")
                        lvSources.Add("element.EmbeddedElements")
                        lvSources.Add(clvElementFiles)
                        lvSources.Add("element.Issues")
                        lvSources.Add("element.Methods")
                        lvSources.Add("element.MethodsEx")
                        lvSources.Add("element.Metrics")
                        lvSources.Add("element.Partitions")
                        lvSources.Add("element.Realizes")
                        lvSources.Add("element.Requirements")
                        lvSources.Add("element.RequirementsEx")
                        lvSources.Add("element.Resources")
                        lvSources.Add("element.Risks")
                        lvSources.Add("element.Scenarios")
                        lvSources.Add("element.StateTransitions")
                        lvSources.Add("element.TaggedValues")
                        lvSources.Add("element.TaggedValuesEx")
                        lvSources.Add("element.Tests")
                    End If
                Case EAFFormType.bcConnectorEditor
                    ' The connector editor offers only the connector tagged values source.
                    lvSources.Add(clvConnTags)
            End Select

            ' Any other form type ends with one placeholder entry, so callers get a non-empty
            ' list. Only an exception returns Nothing.
            If lvSources.Count = 0 Then lvSources.Add("No list view items available for this element")
            Return lvSources

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("CommonFunctions - getListViewContentSources exception", ex.ToString)
            Return Nothing
        End Try
    End Function

End Module
