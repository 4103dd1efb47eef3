' Builds the lists of property names offered as content sources when a form control is bound to an
' EA element, connector or attribute. Private builders add fixed names and sort them. The public
' entry points then append either the tagged-value prompt or the item's own tagged values, as
' "TV."-prefixed entries, after that sort, so these always follow the fixed properties. The two
' functions driven by eaf_FD read the current form's type, item type and MDG from shared state, so
' that state must be set before they are called. Every function here logs an exception and returns
' Nothing instead of throwing, and does the same for an unhandled form type.
Imports eaFormslibrary.reference.ReferenceTextStrings
Namespace reference
	Public Class EADataSources
        ''' <summary>
        ''' 	Get the list of EA Item Properties
        ''' </summary>
        ''' makes the available data sources for the content based on the form and element type
        Public Shared Function getContentSourcesForEAItem(pFormType As VelriNex.velvivanObject.velvivanObjectType, _
                                                                 pElementType As String) As ArrayList
            Try
                ' Element forms get the element property list followed by the tagged-value prompt.
                ' Connector lists already end with that prompt, so the Contains test stops it from
                ' appearing twice. Any other form type reaches Case Else and falls through to
                ' Return Nothing.
                Select Case pFormType
                    Case VelriNex.velvivanObject.velvivanObjectType.CLASSELEMENTTYPE
                        ' If the element builder fails and returns Nothing, the Add below throws,
                        ' and the catch turns that into a logged Nothing result.
                        Dim content As ArrayList = getContentSourcesForElement(pElementType)
                        content.Add(cSpecifyATaggedValue)
                        Return content

                    Case VelriNex.velvivanObject.velvivanObjectType.CLASSCONNECTORTYPE
                        Dim content As ArrayList = getContentSourcesForConnectors()
                        If Not content.Contains(cSpecifyATaggedValue) Then
                            content.Add(cSpecifyATaggedValue)
                        End If
                        Return content

                    Case Else

                End Select

            Catch ex As Exception
                PririLia.velvivanLogger.reportException(ex.ToString)
            End Try
            Return Nothing
        End Function
        Public Shared Function getFullContentSourcesForEAItemProperties() As ArrayList
            Try
                ' For elements, the tagged values of the current item type and MDG take the place
                ' of the single prompt. For connectors they come after it, because
                ' getContentSourcesForConnectors already ends with the prompt.
                Select Case eaf_FD.EAFormType
                    Case VelriNex.velvivanObject.velvivanObjectType.CLASSELEMENTTYPE
                        Dim content As ArrayList = getContentSourcesForElement(eaf_FD.FormEAItemType)
                        Dim lTaggedValues As ArrayList = VelriNex.velvivanObject.velvivanTaggedValues.getListOfTaggedValuesForEAItem(eaf_FD.EAFormType, eaf_Repository, eaf_FD.FormEAItemType, eaf_FD.MDG)
                        ' Sorting before prefixing orders the entries by tagged-value name. For
                        ' example, {"Risk","Owner"} becomes "TV.Owner", "TV.Risk", appended after
                        ' the linked-package entry that ends the element list.
                        lTaggedValues.Sort()
                        For Each lTaggedValues_Item As String In lTaggedValues
                            content.Add("TV." & lTaggedValues_Item)
                        Next
                        Return content

                    Case VelriNex.velvivanObject.velvivanObjectType.CLASSCONNECTORTYPE
                        Dim content As ArrayList = getContentSourcesForConnectors()
                        Dim lTaggedValues As ArrayList = VelriNex.velvivanObject.velvivanTaggedValues.getListOfTaggedValuesForEAItem(eaf_FD.EAFormType, eaf_Repository, eaf_FD.FormEAItemType, eaf_FD.MDG)
                        ' Here the TV. entries follow the tagged-value prompt that closes the
                        ' connector list.
                        lTaggedValues.Sort()
                        For Each lTaggedValues_Item As String In lTaggedValues
                            content.Add("TV." & lTaggedValues_Item)
                        Next
                        Return content

                    Case Else

                End Select

            Catch ex As Exception
                PririLia.velvivanLogger.reportException(ex.ToString)
            End Try
            Return Nothing
        End Function

        Public Shared Function getRichTextBoxContentSourcesForEAItemProperties() As ArrayList

            Try
                ' Rich text boxes offer only the item's Notes field plus its tagged values, not
                ' the full property list, with Notes always first.
                Select Case eaf_FD.EAFormType
                    Case VelriNex.velvivanObject.velvivanObjectType.CLASSELEMENTTYPE
                        Dim content As ArrayList = New ArrayList
                        content.Add("element.Notes")

                        Dim lTaggedValues As ArrayList = VelriNex.velvivanObject.velvivanTaggedValues.getListOfTaggedValuesForEAItem(eaf_FD.EAFormType, eaf_Repository, eaf_FD.FormEAItemType, eaf_FD.MDG)
                        lTaggedValues.Sort()
                        For Each lTaggedValues_Item As String In lTaggedValues
                            content.Add("TV." & lTaggedValues_Item)
                        Next
                        Return content

                    Case VelriNex.velvivanObject.velvivanObjectType.CLASSCONNECTORTYPE
                        
                        Dim content As ArrayList = New ArrayList
                        content.Add("connector.Notes")
                        Dim lTaggedValues As ArrayList = VelriNex.velvivanObject.velvivanTaggedValues.getListOfTaggedValuesForEAItem(eaf_FD.EAFormType, eaf_Repository, eaf_FD.FormEAItemType, eaf_FD.MDG)
                        lTaggedValues.Sort()
                        For Each lTaggedValues_Item As String In lTaggedValues
                            content.Add("TV." & lTaggedValues_Item)
                        Next
                        Return content

                    Case Else

                End Select

            Catch ex As Exception
                PririLia.velvivanLogger.reportException(ex.ToString)
            End Try
            Return Nothing
        End Function

        Private Shared Function getContentSourcesForElement(pElementType As String) As ArrayList
			' When the basic list comes back, element.Locked is already in it, so the Contains
			' test below adds no second copy. If it comes back Nothing, the first Add throws and
			' the catch returns Nothing.
			Dim lcontents As ArrayList = getContentSourcesForBasicElements()
			Try
				lcontents.Add("elementID")
				lcontents.Add("elementGUID")
				If Not lcontents.Contains("element.Locked") Then
					lcontents.Add("element.Locked")
				End If

				' add some stuff for packages
				If pElementType = "Package" Then
					lcontents.Add("package.IsVersionControlled")
				End If
				lcontents.Sort()

				' Appended after the sort so the linked-package status entry is always last,
				' whatever its text would sort to.
				lcontents.Add(ctbLinkedElementField)

				Return lcontents
			Catch ex As Exception
				PririLia.velvivanLogger.reportException(ex.ToString)
			End Try
			Return Nothing
		End Function
        ''' <summary>
        ''' Returns the 21 core element property names in sorted order. Genfile, Multiplicity and
        ''' Locked are added out of order, and the Sort places them.
        ''' </summary>
        Public Shared Function getContentSourcesForBasicElements() As ArrayList
            Dim content As ArrayList = New ArrayList
            Try
                content.Add("element.Alias")
                content.Add("element.Author")
                content.Add("element.Complexity")
                content.Add("element.Created")
                content.Add("element.Difficulty")
                content.Add("element.GenType")
                content.Add("element.Keywords")
                content.Add("element.Modified")
                content.Add("element.Name")
                content.Add("element.Notes")
                content.Add("element.Phase")
                content.Add("element.Priority")
                content.Add("element.SortOrder")
                content.Add("element.Status")
                content.Add("element.Stereotype")
                content.Add("element.Type")
                content.Add("element.Version")
                content.Add("element.Visibility")
                content.Add("element.Genfile")
                content.Add("element.Multiplicity")

                content.Add("element.Locked")
                content.Sort()
                Return content
            Catch ex As Exception
                PririLia.velvivanLogger.reportException(ex.ToString)
            End Try
            Return Nothing
        End Function
		''' <summary>
		''' Rich-text element sources contain only the notes field followed by the tagged-value
		''' prompt.
		''' </summary>
		Public Shared Function getContentSourcesForElementForRTB(pElementType As String) As ArrayList
			Dim content As ArrayList = New ArrayList

			Try
				content.Add("element.Notes")
				content.Add(cSpecifyATaggedValue)
				Return content
			Catch ex As Exception
				PririLia.velvivanLogger.reportException(ex.ToString)
			End Try
			Return Nothing

		End Function
        ''' <summary>
        ''' Connector counterpart of the element rich-text list: connector.Notes followed by the
        ''' tagged-value prompt.
        ''' </summary>
        Public Shared Function getContentSourcesForConnectorForRTB(pConnectorType As String) As ArrayList
            Dim content As ArrayList = New ArrayList

            Try
                content.Add("connector.Notes")
                content.Add(cSpecifyATaggedValue)
                Return content
            Catch ex As Exception
                PririLia.velvivanLogger.reportException(ex.ToString)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Sorts six connector property names and then appends the tagged-value prompt last.
        ''' getContentSourcesForEAItem relies on that trailing prompt already being present.
        ''' </summary>
        Private Shared Function getContentSourcesForConnectors() As ArrayList
            Dim content As ArrayList = New ArrayList
            Try
                content.Add("connector.Alias")
                content.Add("connector.Direction")
                content.Add("connector.Name")
                content.Add("connector.Notes")
                content.Add("connector.Stereotype")
                content.Add("connector.Type")
                content.Sort()
                content.Add(cSpecifyATaggedValue)
                Return content
            Catch ex As Exception
                PririLia.velvivanLogger.reportException(ex.ToString)
            End Try
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns 24 attribute property names, sorted. ReferenceTypeLists.CreateAttributeTypesList
        ''' builds the same names, so the two lists stay identical only if they are edited together.
        ''' </summary>
        Public Shared Function getContentSourcesForAttributes() As ArrayList
            Dim content As ArrayList = New ArrayList
            Try
                content.Clear()
                content.Add("attribute.Alias")
                content.Add("attribute.AllowDuplicates")
                content.Add("attribute.ClassifiedID")
                content.Add("attribute.Container")
                content.Add("attribute.Containment")
                content.Add("attribute.Default")
                content.Add("attribute.IsCollection")
                content.Add("attribute.IsConst")
                content.Add("attribute.IsDerived")
                content.Add("attribute.IsID")
                content.Add("attribute.IsOrdered")
                content.Add("attribute.IsStatic")
                content.Add("attribute.Length")
                content.Add("attribute.LowerBound")
                content.Add("attribute.Name")
                content.Add("attribute.Notes")
                content.Add("attribute.Pos")
                content.Add("attribute.Precision")
                content.Add("attribute.Scale")
                content.Add("attribute.Stereotype")
                content.Add("attribute.SubsettedProperty")
                content.Add("attribute.Type")
                content.Add("attribute.UpperBound")
                content.Add("attribute.Visibility")
                content.Sort()
                Return content
            Catch ex As Exception
                PririLia.velvivanLogger.reportException(ex.ToString)
            End Try
            Return Nothing
        End Function
    End Class
End Namespace
