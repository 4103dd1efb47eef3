' Supplies the sorted type names offered for elements, connectors and attributes. The Friend
' overloads that take pMDG choose the source: with no MDG or "EA Core Elements" they return a
' fixed built-in list from a Private overload, and otherwise they return the keys of
' MDGInformation's current stereotyped dictionary. These MDG lookups do not call setMDG, so they
' list whatever MDG is current when they are called. Exceptions are reported with reportException,
' and an empty list is returned.
Imports VelriNex
Imports VelriNex.TypeConversions
Imports PririLia.VELVIVANLogForm
Module TypeLists
	''' <summary>
	''' An MDG with no stereotyped elements falls through to the empty list rather than to the core
	''' list.
	''' </summary>
	Friend Function CreateElementTypesList(ByVal pRepository As ea.Repository, pMDG as string) As System.Collections.ArrayList
		Dim myList As New System.Collections.ArrayList
		Try
      If pMDG = "" Or pMDG = "EA Core Elements" Then
        ' With one argument, this call binds to the Private overload below, not back to this
        ' function.
        Return CreateElementTypesList(pRepository)
      Else
        If MDGInformation.currentMDGStereoTypedElementInformation.Count > 0 Then
          ' The keys are the element type names, so the list holds one entry per dictionary key,
          ' with no duplicates.
          For Each myType As Keyvaluepair(Of String, StereotypedMDGInformation) in MDGInformation.currentMDGStereoTypedElementInformation
            myList.Add(myType.Key)
          Next
          myList.Sort()
          Return myList
        End If
      End If
		Catch ex As Exception
			reportException("CommonFunctions - Element type Create List from MDG exception", ex.ToString)
		End Try
		Return myList
	End Function
	''' <summary>
	''' The repository argument is not read; the list is fixed, and Sort places later additions such
	''' as DataStore, Entity and Event in alphabetical order among the rest.
	''' </summary>
	Private Function CreateElementTypesList(ByVal pRepository As ea.Repository) As System.Collections.ArrayList
		Dim myList As New System.Collections.ArrayList
		Try
			myList.Clear()
			myList.Add("Action")
			myList.Add("Activity")
			myList.Add("Actor")
			myList.Add("Artifact")
			myList.Add("Change")
			myList.Add("Class")
			myList.Add("Component")
			myList.Add("Enumeration")
			myList.Add("Feature")
			myList.Add("InformationItem")
			myList.Add("Issue")
			myList.Add("Object")
			myList.Add("Package")
			myList.Add("Requirement")
			myList.Add("Risk")
			myList.Add("Task")
			myList.Add("UseCase")
			myList.Add("Event")
			myList.Add("DataStore")
			myList.Add("ExceptionHandler")
			myList.Add("Entity")
			myList.Add("Node")
			myList.Sort()
		Catch ex As Exception
			reportException("CommonFunctions - Element type Create List exception", ex.ToString)
		End Try
		Return myList
	End Function

	''' <summary>
	''' Makes the same choice as the element list, over the connector dictionary; an empty
	''' dictionary again gives an empty list.
	''' </summary>
	Friend Function CreateConnectorTypesList(ByVal pRepository As ea.Repository, pMDG as string) As System.Collections.ArrayList
		Dim myList As New System.Collections.ArrayList
		Try
			If pMDG = "" Or pMDG = "EA Core Elements" Then
				Return CreateConnectorTypesList(pRepository)
			Else
        If MDGInformation.currentMDGStereoTypedConnectorInformation.Count > 0 Then
          For Each myType As Keyvaluepair(Of String, StereotypedMDGInformation) in MDGInformation.currentMDGStereoTypedConnectorInformation
              myList.Add(myType.Key)
            Next
					myList.Sort()
					Return myList
				End If
			End If
		Catch ex As Exception
			reportException("CommonFunctions - Element type Create List from MDG exception", ex.ToString)
		End Try
		Return myList
	End Function

	''' <summary>
	''' Fixed list of connector kinds, sorted with the default comparer before it is returned.
	''' </summary>
	Private Function CreateConnectorTypesList(ByVal pRepository As ea.Repository) As System.Collections.ArrayList
		Dim myList As New System.Collections.ArrayList
		Try
			myList.Clear()
			myList.Add("Abstraction")
			myList.Add("Aggregation")
			myList.Add("Assembly")
			myList.Add("Association")
			myList.Add("Collaboration")
			myList.Add("CommunicationPath")
			myList.Add("Connector")
			myList.Add("ControlFlow")
			myList.Add("Delegate")
			myList.Add("Dependency")
			myList.Add("Deployment")
			myList.Add("ERLink")
			myList.Add("Extension")
			myList.Add("Generalization")
			myList.Add("InformationFlow")
			myList.Add("Instantiation")
			myList.Add("InterruptFlow")
			myList.Add("Manifest")
			myList.Add("Nesting")
			myList.Add("NoteLink")
			myList.Add("ObjectFlow")
			myList.Add("Package")
			myList.Add("ProtocolConformance")
			myList.Add("ProtocolTransition")
			myList.Add("Realisation")
			myList.Add("Sequence")
			myList.Add("StateFlow")
			myList.Add("Substitution")
			myList.Add("Usage")
			myList.Add("UseCase")
			myList.Sort()
		Catch ex As Exception
			reportException("CommonFunctions - Connector type Create List exception", ex.ToString)
		End Try
		Return myList
	End Function

	''' <summary>
	''' pMDG is not used, so every MDG, core or not, gets the same built-in attribute list.
	''' </summary>
	Friend Function CreateAttributeTypesList(ByVal pRepository As ea.Repository, pMDG as string) As System.Collections.ArrayList
		Dim myList As New System.Collections.ArrayList
		Try
			Return CreateAttributeTypesList(pRepository)
		Catch ex As Exception
			reportException("CommonFunctions - Element type Create List from MDG exception", ex.ToString)
		End Try
		Return myList
	End Function

	''' <summary>
	''' The names carry an "attribute." prefix and are sorted; since they all share that prefix, the
	''' order is set by the part after the dot.
	''' </summary>
	Private Function CreateAttributeTypesList(ByVal pRepository As ea.Repository) As System.Collections.ArrayList
		Dim myList As New System.Collections.ArrayList
		Try
			myList.Clear()
			myList.Add("attribute.Alias")
			myList.Add("attribute.AllowDuplicates")
			myList.Add("attribute.ClassifiedID")
			myList.Add("attribute.Container")
			myList.Add("attribute.Containment")
			myList.Add("attribute.Default")
			myList.Add("attribute.IsCollection")
			myList.Add("attribute.IsConst")
			myList.Add("attribute.IsDerived")
			myList.Add("attribute.IsID")
			myList.Add("attribute.IsOrdered")
			myList.Add("attribute.IsStatic")
			myList.Add("attribute.Length")
			myList.Add("attribute.LowerBound")
			myList.Add("attribute.Name")
			myList.Add("attribute.Notes")
			myList.Add("attribute.Pos")
			myList.Add("attribute.Precision")
			myList.Add("attribute.Scale")
			myList.Add("attribute.Stereotype")
			myList.Add("attribute.SubsettedProperty")
			myList.Add("attribute.Type")
			myList.Add("attribute.UpperBound")
			myList.Add("attribute.Visibility")
			myList.Sort
		Catch ex As Exception
			reportException("CommonFunctions - Connector type Create List exception", ex.ToString)
		End Try
		Return myList
	End Function
End Module
