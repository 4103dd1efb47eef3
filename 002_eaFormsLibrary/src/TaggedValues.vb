' Builds the lists of tagged-value names offered for an element, connector or attribute type. With
' no MDG, or with "EA Core Elements", it reads the repository's tag tables through SQLQuery and
' keeps each property name that does not start with "eaForms". With any other MDG it first calls
' MDGInformation.setMDG, then takes the tag names the MDG declares for the type, merges in names
' already stored on repository items of the matching type and stereotype, and sorts the result.
' Query results are text, cut apart by findTextBetween and findFirstTextBetween, and failures go
' to reportException.
Imports VelriNex
Imports VelriNex.TypeConversions
Imports PririLia.VELVIVANLogForm

Module TaggedValues
	''' <summary>
	''' Names with this prefix are excluded from the core lists; Strings.Left compares the first
	''' Len(ceaForms) = 7 characters, so "eaFormsLayout" is dropped while "Owner" is kept.
	''' </summary>
	Friend Const ceaForms As String = "eaForms"
	''' <summary>
	''' Routes element form types to the element list and connector form types to the connector
	''' list; any other form type, or an exception, yields Nothing rather than an empty list.
	''' </summary>
	Friend Function getListOfTaggedValuesForEAItem(ByVal pFormType As EAFFormType, ByVal pRepository As ea.Repository, ByVal pElementType As String, ByVal pMDG as string) as System.Collections.ArrayList
		Try
			Select Case pFormType
				Case EAFFormType.feaffElement
					return getListOfTaggedValuesForElement(pRepository, pElementType, pMDG)
				Case EAFFormType.feaffConnector
					return getListOfTaggedValuesForConnector(pRepository, pElementType, pMDG)
			End Select

		Catch ex As Exception
			reportException("getListOfTaggedValuesForElement MDG exception", ex.ToString)
		End Try
		return Nothing
	End Function

	''' <summary>
	''' Builds the attribute tagged-value list; it has the same two paths as the element and
	''' connector lists, but the core path reads attribute tags and removes duplicates itself.
	''' </summary>
	Friend Function getListOfTaggedValuesForAttributes(ByVal pRepository As ea.Repository, ByVal pElementType As String, ByVal pMDG As String) As System.Collections.ArrayList
		Dim myList As New System.Collections.ArrayList
		Dim mySQLStmt As String = "T_ATTRIBUTETAG"
		Dim mySQLResult As String
		Dim myStmt As Object
		Dim myPropertyString As String
		Dim myDetails As StereotypedMDGInformation
		Dim myTagItem As TagItem
		Dim myStereotypedList As System.Collections.ArrayList
		Dim mybitString As String
		
		' MySQL table names can be case-sensitive, so the lowercase form is used there.
		If databaseType(pRepository) = dbmsType.dbmsMySql Then
			mySQLStmt = "t_attributetag"
		End If

    ' A Nothing pMDG also takes this path, because VB treats Nothing as equal to an empty string
    ' in this comparison.
    If pMDG = "" Or pMDG = "EA Core Elements" Then
      Try
        myList.Clear()
        ' There is no DISTINCT here, so a name comes back once per tag row, and the Contains check
        ' below keeps only its first occurrence.
        myStmt =  "select " & mySQLStmt & ".PROPERTY from " & mySQLStmt
        PririLia.VELVIVANLogForm.info("SQL query for Attribute TVs " & myStmt)
        mySQLResult = pRepository.SQLQuery(myStmt)
				PririLia.VELVIVANLogForm.info("TV for Attributes " & mySQLResult)
				' Values are cut straight from the <PROPERTY> tags across the whole result, not
				' row by row as in the other lists.
				For Each myPropertyString In findTextBetween(mySQLResult, "<PROPERTY>", "</PROPERTY>")
					If not Strings.Left(myPropertyString, len(ceaForms)) = ceaForms then
						if not mylist.contains(myPropertyString) then
							mylist.add(myPropertyString)
						end if
					end if
				Next
        Return myList
      Catch ex As Exception
        reportException("getListOfTaggedValuesForElement exception", ex.ToString)
      End Try
    Else
      Try
        myList.Clear()
        MDGInformation.setMDG(pMDG)
        ' A type the MDG does not declare skips straight to the return with an empty list, not
        ' Nothing.
        If MDGInformation.currentMDGStereoTypedElementInformation.ContainsKey(pElementType) Then
          myDetails = MDGInformation.currentMDGStereoTypedElementInformation.Item(pElementType)
          For Each myTagItem In myDetails.TagItems
            myList.Add(myTagItem.tTagname)
          Next
          ' MDGType is used as the object type filter of the repository query, and
          ' StereotypedElement as its stereotype filter.
          myStereotypedList = getListOfTaggedValuesForStereotypedElement(pRepository, myDetails.MDGType, myDetails.StereotypedElement)
          If Not myStereotypedList Is Nothing Then
            For Each mybitString In myStereotypedList
              If Not myList.Contains(mybitString) Then
                myList.Add(mybitString)
              End If
            Next
          End If
          ' Declared tags come first, used names are appended only if new, and then everything is
          ' sorted: declared {Status, Owner} plus used {Owner, Cost, Cost} gives Cost, Owner,
          ' Status.
          myList.Sort()
        End If
        Return myList
      Catch ex As Exception
        reportException("getListOfTaggedValuesForElement MDG exception", ex.ToString)
      End Try
      End If
    ' Reached only after an exception has been caught and reported.
    Return Nothing
	End Function
	
	''' <summary>
	''' Connector counterpart of the element list; it reads connector tags and the MDG's stereotyped
	''' connector dictionary.
	''' </summary>
	Private Function getListOfTaggedValuesForConnector(ByVal pRepository As ea.Repository, ByVal pConnectorType As String, pMDG As String) As System.Collections.ArrayList
		Dim myList As New System.Collections.ArrayList
		Dim mySQLStmt As String = "T_CONNECTORTAG"
		Dim mySQLResult As String
		Dim myStmt As Object
		Dim myPropertyString As String
		Dim myDetails As StereotypedMDGInformation
		Dim myTagItem As TagItem
		Dim myStereotypedList As System.Collections.ArrayList
		Dim mybitString As String
		If databaseType(pRepository) = dbmsType.dbmsMySql Then
			mySQLStmt = "t_connectortag"
		End If
		If pMDG = "" Or pMDG = "EA Core Elements" Then
			Try
				myList.Clear()
				' DISTINCT makes the database drop duplicates, so unlike the attribute list no
				' Contains check is needed.
				myStmt = "select Distinct Property FROM " & mySQLStmt
				mySQLResult = pRepository.SQLQuery(myStmt)
				' Each <Row> block is cut out first and its first <Property> value is taken,
				' giving one name per row.
				For Each myPropertyString In findTextBetween(mySQLResult, "<Row>", "</Row>")
					Dim myPropertyFound As String
					myPropertyFound = findFirstTextBetween(myPropertyString, "<Property>", "</Property>")
					If not Strings.Left(myPropertyFound, len(ceaForms)) = ceaForms then
						myList.Add(myPropertyFound)
					end if
				Next
				Return myList
			Catch ex As Exception
				reportException("getListOfTaggedValuesForConnector exception", ex.ToString)
			End Try
		Else
			Try
				myList.Clear()
				MDGInformation.setMDG(pMDG)
				If MDGInformation.currentMDGStereoTypedConnectorInformation.ContainsKey(pConnectorType) Then
					myDetails = MDGInformation.currentMDGStereoTypedConnectorInformation.Item(pConnectorType)
					For Each myTagItem In myDetails.TagItems
						myList.Add(myTagItem.tTagname)
					Next
					' The connector helper's query lists every distinct connector tag name in the
					' repository.
					myStereotypedList = getListOfTaggedValuesForStereotypedConnector(pRepository, myDetails.MDGType, myDetails.StereotypedElement)
					If Not myStereotypedList Is Nothing Then
						For Each mybitString In myStereotypedList
							If Not myList.Contains(mybitString) Then
								myList.Add(mybitString)
							End If
						Next
					End If
					myList.Sort()
				End If
				Return myList
			Catch ex As Exception
				reportException("getListOfTaggedValuesForConnectors MDG exception", ex.ToString)
			End Try
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Element list; its MDG path uses the same lookup, merge and sort as the attribute list, and
	''' its core path uses the same DISTINCT query as the connector list.
	''' </summary>
	Friend Function getListOfTaggedValuesForElement(ByVal pRepository As ea.Repository, ByVal pElementType As String, pMDG As String) As System.Collections.ArrayList
		Dim myList As New System.Collections.ArrayList
		Dim mySQLStmt As String = "T_OBJECTPROPERTIES"
		Dim mySQLResult As String
		Dim myStmt As Object
		Dim myPropertyString As String
		Dim myDetails As StereotypedMDGInformation
		Dim myTagItem As TagItem
		Dim myStereotypedList As System.Collections.ArrayList
		Dim mybitString As String
		If databaseType(pRepository) = dbmsType.dbmsMySql Then
			mySQLStmt = "t_objectproperties"
		End If
		If pMDG = "" Or pMDG = "EA Core Elements" Then
			Try
				myList.Clear()
				myStmt = "select Distinct Property FROM " & mySQLStmt
				mySQLResult = pRepository.SQLQuery(myStmt)
				For Each myPropertyString In findTextBetween(mySQLResult, "<Row>", "</Row>")
					Dim myPropertyFound As String
					myPropertyFound = findFirstTextBetween(myPropertyString, "<Property>", "</Property>")
					' This is the same prefix check as in the other lists; an empty Property value
					' passes it and is added.
					If not Strings.Left(myPropertyFound, len(ceaForms)) = ceaForms then
						myList.Add(myPropertyFound)
					end if
				Next
				Return myList
			Catch ex As Exception
				reportException("getListOfTaggedValuesForElement exception", ex.ToString)
			End Try
		Else
			Try
				myList.Clear()
				MDGInformation.setMDG(pMDG)
				If MDGInformation.currentMDGStereoTypedElementInformation.ContainsKey(pElementType) Then
					myDetails = MDGInformation.currentMDGStereoTypedElementInformation.Item(pElementType)
					For Each myTagItem In myDetails.TagItems
						myList.Add(myTagItem.tTagname)
					Next
					myStereotypedList = getListOfTaggedValuesForStereotypedElement(pRepository, myDetails.MDGType, myDetails.StereotypedElement)
					If Not myStereotypedList Is Nothing Then
						For Each mybitString In myStereotypedList
							If Not myList.Contains(mybitString) Then
								myList.Add(mybitString)
							End If
						Next
					End If
					myList.Sort()
				End If
				Return myList
			Catch ex As Exception
				reportException("getListOfTaggedValuesForElement MDG exception", ex.ToString)
			End Try
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Lists the property names stored on objects whose Object_Type and Stereotype equal the
	''' arguments, by joining the object table with its property table on Object_ID.
	''' </summary>
	Private Function getListOfTaggedValuesForStereotypedElement(ByVal pRepository As ea.Repository, ByVal pElementType As String, ByVal pStereotype As String) As System.Collections.ArrayList
		Dim myList As New System.Collections.ArrayList
		Dim mySQLResult As String

		Try
			' Single quotes are doubled so each value stays inside its SQL literal: Client's
			' becomes 'Client''s'.
			Dim mySQLStmt As String = "Select T_OBJECT.Object_Type,T_OBJECT.Object_ID,T_OBJECT.Stereotype,T_OBJECTPROPERTIES.Object_ID,T_OBJECTPROPERTIES.Property FROM T_OBJECT,T_OBJECTPROPERTIES WHERE T_Object.Object_ID = T_OBJECTPROPERTIES.Object_ID AND T_OBJECT.Object_Type='" & Replace(pElementType, "'", "''") & "' AND T_OBJECT.Stereotype='" & Replace(pStereotype, "'", "''") & "'"
			If databaseType(pRepository) = dbmsType.dbmsMySql Then
				mySQLStmt = "Select t_object.Object_Type,t_object.Object_ID,t_object.Stereotype,t_objectproperties.Object_ID,t_objectproperties.Property FROM t_object,t_objectproperties WHERE t_object.Object_ID = t_objectproperties.Object_ID AND t_object.Object_Type='" & Replace(pElementType, "'", "''") & "' AND t_object.Stereotype='" & Replace(pStereotype, "'", "''") & "'"
			End If
			Dim myPropertyString As String
			Dim myPropertyFound As String
			myList.Clear()
			mySQLResult = pRepository.SQLQuery(mySQLStmt)
			' There is no DISTINCT, so a name repeats once per matching object; the callers drop
			' repeats with Contains.
			For Each myPropertyString In findTextBetween(mySQLResult, "<Row>", "</Row>")
				myPropertyFound = findFirstTextBetween(myPropertyString, "<Property>", "</Property>")
				myList.Add(myPropertyFound)
			Next
		Catch ex As Exception
			reportException("getListOfTaggedValuesForStereotypedElement MDG exception", ex.ToString)
		End Try
		' Returns the list built so far even after an exception, so the result is an empty or
		' partial list, never Nothing.
		Return myList
	End Function
	
	''' <summary>
	''' Returns every distinct connector tag name in the repository, using the lowercase table for
	''' MySQL; rows are parsed as in the element helper, but values are read from &lt;PROPERTY&gt;
	''' tags.
	''' </summary>
	Private Function getListOfTaggedValuesForStereotypedConnector(ByVal pRepository As ea.Repository, ByVal pElementType As String, ByVal pStereotype As String) As System.Collections.ArrayList
		Dim myList As New System.Collections.ArrayList
		Dim mySQLStmt As String = "select distinct T_CONNECTORTAG.PROPERTY from T_CONNECTORTAG"
		If databaseType(pRepository) = dbmsType.dbmsMySql Then
			mySQLStmt = "select distinct t_connectortag.PROPERTY from t_connectortag"
		End If
		Dim mySQLResult As String
		Try
			Dim myPropertyString As String
			Dim myPropertyFound As String
			myList.Clear()
			mySQLResult = pRepository.SQLQuery(mySQLStmt)
			For Each myPropertyString In findTextBetween(mySQLResult, "<Row>", "</Row>")
				myPropertyFound = findFirstTextBetween(myPropertyString, "<PROPERTY>", "</PROPERTY>")
				myList.Add(myPropertyFound)
			Next
		Catch ex As Exception
			reportException("getListOfTaggedValuesForStereotypedElement MDG exception", ex.ToString)
		End Try
		Return myList
	End Function
	
End Module
