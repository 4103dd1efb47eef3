' Produces the sorted lists of element, connector and attribute types a form definition can
' target. For elements and connectors, an empty MDG name or "EA Core Elements" selects a fixed
' built-in list. Any other MDG takes the keys of the stereotype information held in
' VelriNex.MDG.MDGInformation, which must already describe that MDG. The attribute list never
' varies with the MDG. No function here returns Nothing: after a logged exception the caller gets
' whatever was collected so far, possibly an empty list.
Namespace reference
	Public Class ReferenceTypeLists


		Public Shared Function CreateElementTypesList(pRepository As EA.Repository, pMDG As String) As ArrayList
			Dim ElementTypeListLocal As New ArrayList
			Try
				' Only use standard element types if no MDG is in scope or the MDG is EA Core
				If pMDG = "" Or pMDG = "EA Core Elements" Then
					' A Nothing pMDG also compares equal to "" in Visual Basic, so it takes this
					' branch too. Overload resolution sends the call to the private one-argument
					' version.
					Return CreateElementTypesList(pRepository)

				End If

				' The shared dictionary is read as it stands, and pMDG does not select it, so the
				' caller must already have loaded information for the same MDG. If the dictionary
				' is empty, the result is an empty list, not the core list.
				If VelriNex.MDG.MDGInformation.currentMDGStereoTypedElementInformation.Count > 0 Then
					For Each xMdgStereotypedInfo As KeyValuePair(Of String, VelriNex.MDG.StereotypedMDGInformation) In VelriNex.MDG.MDGInformation.currentMDGStereoTypedElementInformation
						ElementTypeListLocal.Add(xMdgStereotypedInfo.Key)
					Next
					ElementTypeListLocal.Sort()
					Return ElementTypeListLocal
				End If

			Catch ex As Exception
				PririLia.velvivanLogger.reportException("CommonFunctions - Element type Create List from MDG exception", ex.ToString)
			End Try

			Return ElementTypeListLocal
		End Function

        ''' <summary>
        ''' Builds the 22 core element types. Event, DataStore, ExceptionHandler, Entity and Node
        ''' are added after the alphabetical run, and the Sort moves them into place.
        ''' </summary>
        Private Shared Function CreateElementTypesList(pRepository As EA.Repository) As ArrayList
            Dim ElementTypeListLocal As New ArrayList

            Try

                ElementTypeListLocal.Clear()
                ElementTypeListLocal.Add("Action")
                ElementTypeListLocal.Add("Activity")
                ElementTypeListLocal.Add("Actor")
                ElementTypeListLocal.Add("Artifact")
                ElementTypeListLocal.Add("Change")
                ElementTypeListLocal.Add("Class")
                ElementTypeListLocal.Add("Component")
                ElementTypeListLocal.Add("Enumeration")
                ElementTypeListLocal.Add("Feature")
                ElementTypeListLocal.Add("InformationItem")
                ElementTypeListLocal.Add("Issue")
                ElementTypeListLocal.Add("Object")
                ElementTypeListLocal.Add("Package")
                ElementTypeListLocal.Add("Requirement")
                ElementTypeListLocal.Add("Risk")
                ElementTypeListLocal.Add("Task")
                ElementTypeListLocal.Add("UseCase")
                ElementTypeListLocal.Add("Event")
                ElementTypeListLocal.Add("DataStore")
                ElementTypeListLocal.Add("ExceptionHandler")
                ElementTypeListLocal.Add("Entity")
                ElementTypeListLocal.Add("Node")

                ElementTypeListLocal.Sort()

            Catch ex As Exception
                PririLia.velvivanLogger.reportException("CommonFunctions - Element type Create List exception", ex.ToString)
            End Try

            Return ElementTypeListLocal
        End Function

        ''' <summary>
        ''' Connector counterpart of CreateElementTypesList, with the same rule for an empty or core
        ''' MDG name.
        ''' </summary>
        Public Shared Function CreateConnectorTypesList(pRepository As EA.Repository, pMDG As String) As ArrayList
            Dim ConnectorTypeListLocal As New ArrayList
            Try
                ' Only use standard connector types if no MDG is in scope or the MDG is EA Core
                If pMDG = "" Or pMDG = "EA Core Elements" Then
                    Return CreateConnectorTypesList()
                End If

                ' As with elements, an empty stereotype dictionary gives an empty list, and a
                ' failure partway through the loop returns the unsorted keys gathered before the
                ' exception.
                If VelriNex.MDG.MDGInformation.currentMDGStereoTypedConnectorInformation.Count > 0 Then
                    For Each xMdgStereotypedInfo As KeyValuePair(Of String, VelriNex.MDG.StereotypedMDGInformation) In VelriNex.MDG.MDGInformation.currentMDGStereoTypedConnectorInformation
                        ConnectorTypeListLocal.Add(xMdgStereotypedInfo.Key)
                    Next
                    ConnectorTypeListLocal.Sort()
                    Return ConnectorTypeListLocal
                End If

            Catch ex As Exception
                PririLia.velvivanLogger.reportException("CommonFunctions - Element type Create List from MDG exception", ex.ToString)
            End Try

            Return ConnectorTypeListLocal
        End Function

        ''' <summary>
        ''' Builds the 30 core connector types, listed alphabetically in the code and sorted again
        ''' before return.
        ''' </summary>
        Private Shared Function CreateConnectorTypesList() As ArrayList

            Dim ConnectorTypeListLocal As New ArrayList

            Try
                ConnectorTypeListLocal.Clear()
                ConnectorTypeListLocal.Add("Abstraction")
                ConnectorTypeListLocal.Add("Aggregation")
                ConnectorTypeListLocal.Add("Assembly")
                ConnectorTypeListLocal.Add("Association")
                ConnectorTypeListLocal.Add("Collaboration")
                ConnectorTypeListLocal.Add("CommunicationPath")
                ConnectorTypeListLocal.Add("Connector")
                ConnectorTypeListLocal.Add("ControlFlow")
                ConnectorTypeListLocal.Add("Delegate")
                ConnectorTypeListLocal.Add("Dependency")
                ConnectorTypeListLocal.Add("Deployment")
                ConnectorTypeListLocal.Add("ERLink")
                ConnectorTypeListLocal.Add("Extension")
                ConnectorTypeListLocal.Add("Generalization")
                ConnectorTypeListLocal.Add("InformationFlow")
                ConnectorTypeListLocal.Add("Instantiation")
                ConnectorTypeListLocal.Add("InterruptFlow")
                ConnectorTypeListLocal.Add("Manifest")
                ConnectorTypeListLocal.Add("Nesting")
                ConnectorTypeListLocal.Add("NoteLink")
                ConnectorTypeListLocal.Add("ObjectFlow")
                ConnectorTypeListLocal.Add("Package")
                ConnectorTypeListLocal.Add("ProtocolConformance")
                ConnectorTypeListLocal.Add("ProtocolTransition")
                ConnectorTypeListLocal.Add("Realisation")
                ConnectorTypeListLocal.Add("Sequence")
                ConnectorTypeListLocal.Add("StateFlow")
                ConnectorTypeListLocal.Add("Substitution")
                ConnectorTypeListLocal.Add("Usage")
                ConnectorTypeListLocal.Add("UseCase")
                ConnectorTypeListLocal.Sort()

            Catch ex As Exception
                PririLia.velvivanLogger.reportException("CommonFunctions - Connector type Create List exception", ex.ToString)
            End Try
            Return ConnectorTypeListLocal
        End Function

        ''' <summary>
        ''' Unlike the element and connector builders, this has no MDG branch, so every pMDG gives
        ''' the same fixed list.
        ''' </summary>
        Public Shared Function CreateAttributeTypesList(pRepository As EA.Repository, pMDG As String) As ArrayList
            Dim AttributeTypeListLocal As New ArrayList
            Try
                Return CreateAttributeTypesList()

            Catch ex As Exception
                PririLia.velvivanLogger.reportException("CommonFunctions - Element type Create List from MDG exception", ex.ToString)
            End Try

            Return AttributeTypeListLocal
        End Function

        ''' <summary>
        ''' Builds 24 names carrying the attribute. prefix, the same names as
        ''' EADataSources.getContentSourcesForAttributes, already listed in alphabetical order
        ''' before the Sort.
        ''' </summary>
        Private Shared Function CreateAttributeTypesList() As ArrayList

            Dim AttributeTypeListLocal As New ArrayList

            Try
                AttributeTypeListLocal.Clear()
                AttributeTypeListLocal.Add("attribute.Alias")
                AttributeTypeListLocal.Add("attribute.AllowDuplicates")
                AttributeTypeListLocal.Add("attribute.ClassifiedID")
                AttributeTypeListLocal.Add("attribute.Container")
                AttributeTypeListLocal.Add("attribute.Containment")
                AttributeTypeListLocal.Add("attribute.Default")
                AttributeTypeListLocal.Add("attribute.IsCollection")
                AttributeTypeListLocal.Add("attribute.IsConst")
                AttributeTypeListLocal.Add("attribute.IsDerived")
                AttributeTypeListLocal.Add("attribute.IsID")
                AttributeTypeListLocal.Add("attribute.IsOrdered")
                AttributeTypeListLocal.Add("attribute.IsStatic")
                AttributeTypeListLocal.Add("attribute.Length")
                AttributeTypeListLocal.Add("attribute.LowerBound")
                AttributeTypeListLocal.Add("attribute.Name")
                AttributeTypeListLocal.Add("attribute.Notes")
                AttributeTypeListLocal.Add("attribute.Pos")
                AttributeTypeListLocal.Add("attribute.Precision")
                AttributeTypeListLocal.Add("attribute.Scale")
                AttributeTypeListLocal.Add("attribute.Stereotype")
                AttributeTypeListLocal.Add("attribute.SubsettedProperty")
                AttributeTypeListLocal.Add("attribute.Type")
                AttributeTypeListLocal.Add("attribute.UpperBound")
                AttributeTypeListLocal.Add("attribute.Visibility")
                AttributeTypeListLocal.Sort()

            Catch ex As Exception
                PririLia.velvivanLogger.reportException("CommonFunctions - Connector type Create List exception", ex.ToString)
            End Try
            Return AttributeTypeListLocal
        End Function

    End Class

End Namespace
