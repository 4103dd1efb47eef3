' Supplies combo box choices for the connector and element editor forms.
' getListOfEAItemComboBoxReferenceLists picks which reference list names a form offers.
' getEAItemComboboxReferenceListData turns one chosen name into the comma-separated choice string
' for the combo box. Choices come from repository reference lists, fixed lists in code, repository
' authors, a query on the security user table, or the values of a matching tag in the current MDG
' information. Exceptions are reported through the log form rather than thrown, and the functions
' then return what they have built, an empty string or Nothing.
Imports PririLia
Imports FDCD


''' <summary>
''' This class holds information that potentially changes with each release.
''' These dont really suit belonging in the general library because 
''' they are part of some interface.
''' </summary>
Module Ref_ComboBox

#Region "comboBoxes"

#Region "Template-Details"


#End Region

    ''' <summary>
    ''' Names offered to the editors. The first eleven, Diagram through Test, are also passed
    ''' unchanged to Repository.GetReferenceList to read their choices.
    ''' </summary>
    Private Const cref_Diagram As String = "Diagram"
    Private Const cref_Element As String = "Element"
    Private Const cref_Constraint As String = "Constraint"
    Private Const cref_Requirement As String = "Requirement"
    Private Const cref_Connector As String = "Connector"
    Private Const cref_Cardinality As String = "Cardinality"
    Private Const cref_Effort As String = "Effort"
    Private Const cref_Metric As String = "Metric"
    Private Const cref_Scenario As String = "Scenario"
    Private Const cref_Status As String = "Status"
    Private Const cref_Test As String = "Test"
    ''' <summary>
    ''' Repository list names read in place of the names shown to the user, e.g. choosing Priority
    ''' reads the list named List:PriorityType.
    ''' </summary>
    Private Const cref_DifficultyType As String = "List:DifficultyType"
    Private Const cref_PriorityType As String = "List:PriorityType"
    Private Const cref_TestStatusType As String = "List:TestStatusType"
    Private Const cref_ConstStatusType As String = "List:ConstStatusType "

    ''' <summary>
    ''' Names whose choices do not come from a reference list of the same name. Difficulty, Priority
    ''' and Test Status map to the List: names above, while Complexity, Authors, Users and Direction
    ''' are filled here in code.
    ''' </summary>
    Private Const cref_Difficulty As String = "Difficulty"
    Private Const cref_Priority As String = "Priority"
    Private Const cref_Test_Status As String = "Test Status"
    Private Const cref_Complexity As String = "Complexity"
    Private Const cref_Authors As String = "Authors"
    Private Const cref_Users As String = "Users"
    Private Const cref_ConnectorDirection As String = "Direction"

    ''' <summary>
    ''' Get a list of available reference lists. This is the basis on which to populate a combo box.
    ''' </summary>
    ''' <param name="pFormType"></param>
    Friend Function getListOfEAItemComboBoxReferenceLists(ByVal pFormType As EAFFormType) As ArrayList
        Try
            ' Only the connector and element editors have lists. For any other form type, or after
            ' a reported exception, the function reaches End Function without a Return and so
            ' yields Nothing, which callers must allow for.
            Select Case pFormType
                Case EAFFormType.bcConnectorEditor
                    Return getListOfConnectorComboBoxReferenceLists()

                Case EAFFormType.bcElementEditor
                    Return getListOfElementComboBoxReferenceLists()
            End Select

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Function

    ''' <summary>
    ''' Builds the element editor's names: every name above except Cardinality and Direction, which
    ''' only connectors offer.
    ''' </summary>
    Private Function getListOfElementComboBoxReferenceLists() As ArrayList
        Dim templatePatternRef_List As New ArrayList
        Try
            templatePatternRef_List.Clear()
            templatePatternRef_List.Add(cref_Diagram)
            templatePatternRef_List.Add(cref_Element)
            templatePatternRef_List.Add(cref_Constraint)
            templatePatternRef_List.Add(cref_Requirement)
            templatePatternRef_List.Add(cref_Connector)
            templatePatternRef_List.Add(cref_Status)
            templatePatternRef_List.Add(cref_Effort)
            templatePatternRef_List.Add(cref_Metric)
            templatePatternRef_List.Add(cref_Scenario)
            templatePatternRef_List.Add(cref_Test)

            '' from base element MDG 
            templatePatternRef_List.Add(cref_Difficulty)
            templatePatternRef_List.Add(cref_Priority)
            templatePatternRef_List.Add(cref_Test_Status)
            templatePatternRef_List.Add(cref_Complexity)

            ''see repository authors, all packages
            templatePatternRef_List.Add(cref_Authors)
            templatePatternRef_List.Add(cref_Users)

            ' ArrayList.Sort uses the default string comparison, so the combo box gets the names
            ' alphabetically whatever the order of the Add calls.
            templatePatternRef_List.Sort()

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")

        End Try

        Return templatePatternRef_List
    End Function

    ''' <summary>
    ''' Builds the connector editor's names: the element set plus Cardinality and Direction, sorted
    ''' the same way.
    ''' </summary>
    Private Function getListOfConnectorComboBoxReferenceLists() As ArrayList
        Dim templatePatternRef_List As New ArrayList
        Try
            templatePatternRef_List.Clear()
            templatePatternRef_List.Add(cref_Diagram)
            templatePatternRef_List.Add(cref_Element)
            templatePatternRef_List.Add(cref_Constraint)
            templatePatternRef_List.Add(cref_Requirement)
            templatePatternRef_List.Add(cref_Connector) '' parent connector
            templatePatternRef_List.Add(cref_Status)
            templatePatternRef_List.Add(cref_Cardinality)
            templatePatternRef_List.Add(cref_Effort)
            templatePatternRef_List.Add(cref_Metric)
            templatePatternRef_List.Add(cref_Scenario)
            templatePatternRef_List.Add(cref_Test)

            '' from base element MDG 
            templatePatternRef_List.Add(cref_Difficulty)
            templatePatternRef_List.Add(cref_Priority)
            templatePatternRef_List.Add(cref_Test_Status)
            templatePatternRef_List.Add(cref_Complexity)

            ''see repository authors, all packages
            templatePatternRef_List.Add(cref_Authors)
            templatePatternRef_List.Add(cref_Users)

            templatePatternRef_List.Add(cref_ConnectorDirection)
            templatePatternRef_List.Sort()

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")

        End Try

        Return templatePatternRef_List
    End Function

    ''' <summary>
    ''' Get the list of items in a reference list used to populate a combo box
    ''' </summary>
    Friend Function getEAItemComboboxReferenceListData(ByVal pEAItem As EAFFormType, pRepository As EA.Repository,
                                                    ByVal pReferenceList As String,
                                                     pFDMDG As String, pFDMDGStereotype As String, pFDElementType As String,
                                                    ByVal pIfTaggedValue As Boolean) As String

        ' Without a repository no list can be read, so an empty string is returned rather than the
        ' no-items text.
        If pRepository Is Nothing Then Return ""

        Dim lListChoices As New ArrayList
        Try
            ' The inner Try reports a failure while reading choices but keeps whatever was already
            ' added, which is still joined and returned below.
            Try
                Select Case pEAItem
                    Case EAFFormType.bcConnectorEditor
                        ' Strips the form's qualifier, e.g. "connector.Status" has 16 characters
                        ' and keeps its last 16 - 10 = 6, "Status". A name without the prefix for
                        ' this form is used as given.
                        If Left(pReferenceList, 10) = "connector." Then
                            pReferenceList = Right(pReferenceList, Len(pReferenceList) - 10)
                        End If
                    Case EAFFormType.bcElementEditor
                        If Left(pReferenceList, 8) = "element." Then
                            pReferenceList = Right(pReferenceList, Len(pReferenceList) - 8)
                        End If
                End Select

                ' A name that matches no case leaves the list empty. That ends as the no-items
                ' text unless MDG tag values are returned first.
                Select Case pReferenceList
                    Case cref_Diagram, cref_Element, cref_Constraint,
                                cref_Requirement, cref_Connector, cref_Status,
                                cref_Cardinality, cref_Effort, cref_Metric, cref_Scenario, cref_Test

                        ' For these names the reference list is read under the same name, and each
                        ' entry is added in the order the repository gives.
                        Dim refResult As EA.Reference = pRepository.GetReferenceList(pReferenceList)

                        For lRef As Integer = 0 To refResult.Count - 1
                            lListChoices.Add(refResult.GetAt(lRef))
                        Next
                    Case cref_Constraint
                        Dim refResult As EA.Reference = pRepository.GetReferenceList(cref_ConstStatusType)

                        For lRef As Integer = 0 To refResult.Count - 1
                            lListChoices.Add(refResult.GetAt(lRef))
                        Next
                    Case cref_Difficulty
                        Dim refResult2 As EA.Reference = pRepository.GetReferenceList(cref_DifficultyType)
                        For lRef As Integer = 0 To refResult2.Count - 1
                            lListChoices.Add(refResult2.GetAt(lRef))
                        Next
                    Case cref_Priority
                        Dim refResult2 As EA.Reference = pRepository.GetReferenceList(cref_PriorityType)
                        For lRef As Integer = 0 To refResult2.Count - 1
                            lListChoices.Add(refResult2.GetAt(lRef))
                        Next
                    Case cref_Test_Status
                        Dim reftest2 As EA.Reference = pRepository.GetReferenceList(cref_TestStatusType)
                        For lRef As Integer = 0 To reftest2.Count - 1
                            lListChoices.Add(reftest2.GetAt(lRef))
                        Next
                    ' Complexity and, below, Direction have fixed choices that are not read from
                    ' the repository.
                    Case cref_Complexity
                        lListChoices.Add("Easy")
                        lListChoices.Add("Medium")
                        lListChoices.Add("Difficult")

                    Case cref_Authors
                        ' Authors come from the repository's author collection; Users come from
                        ' the security table query.
                        For Each item As String In getListOfAuthors(pRepository)
                            lListChoices.Add(item)
                        Next

                    Case cref_Users
                        For Each item As String In getListOfUsers(pRepository)
                            lListChoices.Add(item)
                        Next

                    Case cref_ConnectorDirection
                        lListChoices.Add("[Unspecified]")
                        lListChoices.Add("[Source -> Destination]")
                        lListChoices.Add("[Destination -> Source]")
                        lListChoices.Add("[Bi-Directional]")

                    Case Else

                End Select

                ' The MDG lookup runs after the choices above are gathered. An empty MDG name or
                ' EA Core Elements skips it. Otherwise, if the stereotype is known in
                ' currentMDGStereoTypedElementInformation and one of its tags has the stripped
                ' reference list name, that tag's tValues are returned as they are, replacing any
                ' choices gathered above and skipping the comma join.
                If pFDMDG = "" Or pFDMDG = "EA Core Elements" Then

                ElseIf Not pFDMDG = "EA Core Elements" Then

                    If MDGInformation.currentMDGStereoTypedElementInformation.ContainsKey(pFDMDGStereotype) Then

                        If MDGInformation.currentMDGStereoTypedElementInformation.ContainsKey(pFDMDGStereotype) Then
                            Dim MDGInfoItem As StereotypedMDGInformation = MDGInformation.currentMDGStereoTypedElementInformation(pFDMDGStereotype)

                            For Each lTagItem As TagItem In MDGInfoItem.TagItems
                                ' The first tag whose name equals the reference list name decides
                                ' the result.
                                If lTagItem.tTagname = pReferenceList Then
                                    Return lTagItem.tValues
                                End If
                            Next
                        End If

                    End If

                End If

            Catch ex As Exception
                PririLia.VELVIVANLogForm.reportException("getting combox list items exception " & ex.ToString, "")
            End Try

            ' Joins the choices with commas and drops the trailing comma, e.g. High and Low build
            ' "High,Low," and return "High,Low". An empty list returns the text "No items to
            ' select" instead.
            Dim combolist As String = ""
            If lListChoices.Count > 0 Then
                For Each item As String In lListChoices
                    combolist = combolist & item & ","
                Next
                If Len(combolist) > 0 Then
                    Return Mid(combolist, 1, Len(combolist) - 1)
                End If
            Else
                combolist = "No items to select"
            End If
            Return combolist

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Add combo box refdata exception", ex.ToString)
        End Try
        Return ""

    End Function

    ''' <summary>
    ''' Collects the Name of each author in the repository's Authors collection, in collection
    ''' order. On an exception the names gathered so far are still returned.
    ''' </summary>
    Private Function getListOfAuthors(pRepository As EA.Repository) As ArrayList
        Dim Authorlist As New ArrayList
        If pRepository Is Nothing Then Return Authorlist

        Try
            Authorlist.Clear()
            For Each eaAuthor As EA.Author In pRepository.Authors

                Authorlist.Add(eaAuthor.Name)

            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("getListOfAuthors exception", ex.ToString)
        End Try

        Return Authorlist
    End Function

    ''' <summary>
    ''' get list of users on selected connection
    ''' </summary>
    Private Function getListOfUsers(pRepository As EA.Repository) As ArrayList
        Dim userlist As New ArrayList
        If pRepository Is Nothing Then Return userlist
        Try

            userlist.Clear()

            ' Reads the login of each row in the security user table. MySQL can treat table names
            ' case-sensitively, so the lower-case table name is used there.
            Dim sqlCommand = "select UserLogin FROM T_SECUSER"
            If DatabaseSupportFunctions.databaseType(pRepository) = DatabaseSupportFunctions.dbmsType.dbmsMySql Then
                sqlCommand = "select UserLogin FROM t_secuser"
            End If

            ' Repository.SQLQuery returns the rows as XML text, so the login values are pulled out
            ' by tag name rather than read from a record set.
            Dim userLoginQueryResult As String = pRepository.SQLQuery(sqlCommand)

            ' Each Row element yields one entry, the text of its first UserLogin element, so the
            ' list keeps the query's row order.
            For Each xmlNode As String In VelriNex.TypeConversions.findTextBetween(userLoginQueryResult, "<Row>", "</Row>")
                Dim UserLoginItem As String = VelriNex.TypeConversions.findFirstTextBetween(xmlNode, "<UserLogin>", "</UserLogin>")
                userlist.Add(UserLoginItem)
            Next

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("getListOfUsers exception", ex.ToString)

        End Try

        Return userlist

    End Function


#End Region



End Module
