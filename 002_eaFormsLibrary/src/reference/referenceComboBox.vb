' Supplies combo-box data for element and connector forms. One pair of methods gives the sorted
' names of the reference lists a form may bind to. Another method turns a chosen name into one
' comma-separated string of values. That name may carry an "element." or "connector." prefix. It
' is resolved through the repository's reference lists, fixed value sets, the author and user
' lists, stereotype lists, or the tagged-value definitions of the current MDG stereotype. Errors
' are logged rather than thrown, so callers get Nothing, an empty string, a placeholder or a
' partial list instead of an exception.
Imports System.Collections.Generic
Imports System.Linq
Imports System
Imports VelriNex.velvivanObject
Imports EA
Imports System.Collections
Imports VelriNex.EAUtil

Namespace reference
''' <summary>
''' Holds only shared members and constants, so it is used without creating an instance.
''' </summary>
Public Class ReferenceComboBox

    'reference list list items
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
    ''' Repository reference-list names queried in place of the Difficulty, Priority and Test Status
    ''' display names.
    ''' </summary>
    Private Const cref_DifficultyType As String = "List:DifficultyType"
    Private Const cref_PriorityType As String = "List:PriorityType"
    Private Const cref_TestStatusType As String = "List:TestStatusType"
    Private Const cref_ConstStatusType As String = "List:ConstStatusType "
    'listed according to the order they appear
    Private Const cref_Difficulty As String = "Difficulty"
    Private Const cref_Priority As String = "Priority"
    Private Const cref_Test_Status As String = "Test Status"
    Private Const cref_Complexity As String = "Complexity"

    ''' <summary>
    ''' Authors and Users come from the model's author and user lists, while Direction is a fixed
    ''' set of four connector direction labels.
    ''' </summary>
    Private Const cref_Authors As String = "Authors"
    Private Const cref_Users As String = "Users"
    Private Const cref_ConnectorDirection As String = "Direction"

    ''' <summary>
    ''' Each stereotype list is offered only to its own form type: connector stereotypes to
    ''' connector forms, element stereotypes to element forms.
    ''' </summary>
    Private Const cref_ConnectorStereotypes As String = "ConnectorStereotypes"
    Private Const cref_ElementStereotypes As String = "ElementStereotypes"

    ''' <summary>
    ''' Dispatches on form type. Any type other than Element or Connector, or a logged exception,
    ''' yields Nothing, so callers must check for it before binding.
    ''' </summary>
    Public Shared Function getListOfEAItemComboBoxReferenceLists(ByVal pFormType As velvivanObjectType) As ArrayList
        Try
            Select Case pFormType
                Case velvivanObjectType.Element
                    Return getListOfElementComboBoxReferenceLists()
                Case velvivanObjectType.Connector
                    Return getListOfConnectorComboBoxReferenceLists()
            End Select
        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' sets up the list of reference lists available for use in a combo box
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function getListOfElementComboBoxReferenceLists() As ArrayList
        ' Builds a fresh list on each call. The element set includes ElementStereotypes and leaves
        ' out Cardinality, Direction and ConnectorStereotypes, giving 17 names in all.
        Dim listOfPropertyReferenceLists As New ArrayList
        Try
            listOfPropertyReferenceLists.Clear()
            listOfPropertyReferenceLists.Add(cref_Diagram)
            listOfPropertyReferenceLists.Add(cref_Element)
            listOfPropertyReferenceLists.Add(cref_Constraint)
            listOfPropertyReferenceLists.Add(cref_Requirement)
            listOfPropertyReferenceLists.Add(cref_Connector)
            listOfPropertyReferenceLists.Add(cref_Status)
            listOfPropertyReferenceLists.Add(cref_Effort)
            listOfPropertyReferenceLists.Add(cref_Metric)
            listOfPropertyReferenceLists.Add(cref_Scenario)
            listOfPropertyReferenceLists.Add(cref_Test)
            listOfPropertyReferenceLists.Add(cref_Difficulty)
            listOfPropertyReferenceLists.Add(cref_Priority)
            listOfPropertyReferenceLists.Add(cref_Test_Status)
            listOfPropertyReferenceLists.Add(cref_Complexity)
            listOfPropertyReferenceLists.Add(cref_Authors)
            listOfPropertyReferenceLists.Add(cref_Users)
            listOfPropertyReferenceLists.Add(cref_ElementStereotypes)
            ' Sorting after the adds means their order does not matter; for example "Authors"
            ' comes first and "Test Status" lands directly after "Test".
            listOfPropertyReferenceLists.Sort()

        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
        Return listOfPropertyReferenceLists
    End Function

    ''' <summary>
    ''' sets up the list of reference lists available for use in a combo box
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function getListOfConnectorComboBoxReferenceLists() As ArrayList
        ' Built the same way as the element list, but Cardinality, Direction and
        ' ConnectorStereotypes are added and ElementStereotypes is left out, giving 19 names in
        ' all.
        Dim listOfPropertyReferenceLists As New ArrayList
        Try
            listOfPropertyReferenceLists.Clear()
            listOfPropertyReferenceLists.Add(cref_Diagram)
            listOfPropertyReferenceLists.Add(cref_Element)
            listOfPropertyReferenceLists.Add(cref_Constraint)
            listOfPropertyReferenceLists.Add(cref_Requirement)
            listOfPropertyReferenceLists.Add(cref_Connector)
            listOfPropertyReferenceLists.Add(cref_Status)
            listOfPropertyReferenceLists.Add(cref_Cardinality)
            listOfPropertyReferenceLists.Add(cref_Effort)
            listOfPropertyReferenceLists.Add(cref_Metric)
            listOfPropertyReferenceLists.Add(cref_Scenario)
            listOfPropertyReferenceLists.Add(cref_Test)
            listOfPropertyReferenceLists.Add(cref_Difficulty)
            listOfPropertyReferenceLists.Add(cref_Priority)
            listOfPropertyReferenceLists.Add(cref_Test_Status)
            listOfPropertyReferenceLists.Add(cref_Complexity)
            listOfPropertyReferenceLists.Add(cref_Authors)
            listOfPropertyReferenceLists.Add(cref_Users)
            listOfPropertyReferenceLists.Add(cref_ConnectorDirection)
            listOfPropertyReferenceLists.Add(cref_ConnectorStereotypes)
            ' Sorted for display, so Cardinality ends up second, right after Authors.
            listOfPropertyReferenceLists.Sort()

        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
        Return listOfPropertyReferenceLists
    End Function

    ''' <summary>
    ''' Returns the values of one reference list as a single comma-joined string for a combo box.
    ''' The list name may carry an element or connector prefix, and an MDG stereotype tag of the
    ''' same name can supply the values instead.
    ''' </summary>
    Public Shared Function getEAItemComboboxReferenceListData(ByVal pEAItem As velvivanObjectType, _
                                                              ByVal pRepository As EA.Repository, _
                                                              ByVal pReferenceList As String, _
                                                              ByVal pFDMDG As String, _
                                                              ByVal pFDMDGStereotype As String, _
                                                              ByVal pFDElementType As String, _
                                                              ByVal pIfTaggedValue As Boolean) As String

        Dim tValues As String = ""
        ' With no repository there is nothing to query, so the result is an empty string rather
        ' than the placeholder text.
        If pRepository Is Nothing Then Return ""
        Dim lista As New ArrayList
        Try
            ' This inner Try lets a lookup failure be logged while any values already gathered in
            ' lista are still joined and returned below.
            Try

                'strip element or connector prefix
                Select Case pEAItem
                    Case velvivanObjectType.Element
                        If Left(pReferenceList, 8) = "element." Then
                            pReferenceList = Right(pReferenceList, Len(pReferenceList) - 8)
                        End If
                    Case velvivanObjectType.Connector
                        If Left(pReferenceList, 10) = "connector." Then
                            pReferenceList = Right(pReferenceList, Len(pReferenceList) - 10)
                        End If
                End Select

                Select Case pReferenceList
                    ' These display names are passed to GetReferenceList unchanged, and every
                    ' entry is copied in index order, starting at 0.
                    Case cref_Diagram, cref_Element, cref_Constraint, cref_Requirement, cref_Connector, cref_Status, cref_Cardinality, cref_Effort, cref_Metric, cref_Scenario, cref_Test
                        Dim refList As EA.Reference = pRepository.GetReferenceList(pReferenceList)
                        For idx As Integer = 0 To refList.Count - 1
                            lista.Add(refList.GetAt(idx))
                        Next
                    Case cref_Constraint
                        Dim refList As EA.Reference = pRepository.GetReferenceList(cref_ConstStatusType)
                        For idx As Integer = 0 To refList.Count - 1
                            lista.Add(refList.GetAt(idx))
                        Next
                    Case cref_Difficulty
                        ' Difficulty queries the differently named "List:" repository list rather
                        ' than its display name; Priority and Test Status below do the same.
                        Dim refList As EA.Reference = pRepository.GetReferenceList(cref_DifficultyType)
                        For idx As Integer = 0 To refList.Count - 1
                            lista.Add(refList.GetAt(idx))
                        Next
                    Case cref_Priority
                        Dim refList As EA.Reference = pRepository.GetReferenceList(cref_PriorityType)
                        For idx As Integer = 0 To refList.Count - 1
                            lista.Add(refList.GetAt(idx))
                        Next
                    Case cref_Test_Status
                        Dim refList As EA.Reference = pRepository.GetReferenceList(cref_TestStatusType)
                        For idx As Integer = 0 To refList.Count - 1
                            lista.Add(refList.GetAt(idx))
                        Next
                    Case cref_Complexity
                        ' Complexity has no repository list, so its three values are fixed here in
                        ' increasing order.
                        lista.Add("Easy")
                        lista.Add("Medium")
                        lista.Add("Difficult")
                    Case cref_Authors
                        ' Author and user names come from the model through EAModelReference and
                        ' keep the order it returns them in.
                        For Each _author As String In EAModelReference.getListOfAuthors(pRepository)
                            lista.Add(_author)
                        Next
                    Case cref_Users
                        For Each _user As String In EAModelReference.getListOfUsers(pRepository)
                            lista.Add(_user)
                        Next
                    Case cref_ConnectorDirection
                        ' Fixed direction labels in square brackets, starting with the unspecified
                        ' state.
                        lista.Add("[Unspecified]")
                        lista.Add("[Source -> Destination]")
                        lista.Add("[Destination -> Source]")
                        lista.Add("[Bi-Directional]")
                    Case cref_ConnectorStereotypes
                        ' Both stereotype lists take the repository and form item type from EFCP
                        ' rather than from pRepository, so they depend on that shared state being
                        ' set for the current form.
                        For Each _ctStereotype As String In velvivanConnector.getListOfConnectorStereotypes(EFCP.eaf_Repository, EFCP.eaf_FD.FormEAItemType)
                            lista.Add(_ctStereotype)
                        Next
                    Case cref_ElementStereotypes
                        For Each _ctStereotype As String In velvivanElement.getListOfElementStereotypes(EFCP.eaf_Repository, EFCP.eaf_FD.FormEAItemType)
                            lista.Add(_ctStereotype)
                        Next
                    Case Else
                End Select
                ' For core elements or no MDG nothing more happens. For any other MDG, a tag on
                ' the stereotype whose name equals the reference list replaces the whole built
                ' list.
                If (pFDMDG = "") Or (pFDMDG = "EA Core Elements") Then
                ElseIf pFDMDG <> "EA Core Elements" Then 'sorts out mdg referencelist information
                    If VelriNex.MDG.MDGInformation.currentMDGStereoTypedElementInformation.ContainsKey(pFDMDGStereotype) Then
                        If VelriNex.MDG.MDGInformation.currentMDGStereoTypedElementInformation.ContainsKey(pFDMDGStereotype) Then
                            ' The first TagItem with a matching tTagname wins, and its tValues is
                            ' returned as is, skipping the comma joining below; with no match the
                            ' built list is used.
                            Dim stInfo As VelriNex.MDG.StereotypedMDGInformation = VelriNex.MDG.MDGInformation.currentMDGStereoTypedElementInformation(pFDMDGStereotype)
                            For Each tI As VelriNex.MDG.TagItem In stInfo.TagItems
                                If tI.tTagname = pReferenceList Then
                                    tValues = CStr(tI.tValues)
                                    Return tValues
                                End If
                            Next

                        End If
                    End If


                End If
            Catch ex As Exception
                ' The log message carries the exception text, and control continues to the joining
                ' step with whatever lista already holds.
                PririLia.velvivanLogger.reportException("getting combox list items exception " & ex.ToString, "")

            End Try
            ' Each item is appended with a trailing comma and the final comma is then dropped; for
            ' example, Easy, Medium and Difficult become "Easy,Medium,Difficult".
            Dim result As String = ""
            If lista.Count > 0 Then
                For Each _list As String In lista
                    result = result & _list & ","
                Next
                If Len(result) > 0 Then
                    tValues = Mid(result, 1, Len(result) - 1)
                    Return tValues
                End If

            Else
                ' An empty lista, from an unknown name or an empty source, returns this
                ' placeholder instead of an empty string.
                result = "No items to select"
            End If
            tValues = result
            Return tValues
        Catch ex As Exception
            ' Only failures outside the inner block, such as during joining, reach here and return
            ' an empty string.
            PririLia.velvivanLogger.reportException("Add combo box refdata exception", ex.ToString)
            Return ""
        End Try

    End Function
End Class
End Namespace
