' Maps a text key of the form "element.Name" to the matching collection on an EA element and flags
' whether that collection's items carry an ID. getCollection does the mapping. standardCollections
' lists the same 27 keys, and isCollection tests a key against that list, so a caller can check a
' key before asking for it. The key text is the only link between the two lists. A new collection
' must be added both to the Select Case and to standardCollections, or isCollection and
' getCollection will disagree about it.
Imports EA

Module Ref_Collections

    ''' <summary>
    ''' Returns a CollectionInformation whose CollectionType echoes the key and whose Collection is
    ''' the element property of that name. IDAvailable is True only for Attributes, AttributesEx,
    ''' Elements, EmbeddedElements, Methods and MethodsEx. For example, "element.Methods" gives
    ''' pElement.Methods with IDAvailable True, while "element.Tests" gives pElement.Tests with
    ''' IDAvailable False. pElement is ByRef but is never reassigned here.
    ''' </summary>
    Friend Function getCollection(ByRef pElement As EA.Element, ByVal pCollectionSet As String) As CollectionInformation

        ' The function name doubles as the result variable, so if reading an element property
        ' throws, the catch logs it and the partly filled object is still returned rather than
        ' Nothing.
        getCollection = New CollectionInformation
        Try
            getCollection.CollectionType = pCollectionSet
            Select Case pCollectionSet
                Case "element.Attributes"
                    getCollection.Collection = pElement.Attributes
                    getCollection.IDAvailable = True
                Case "element.AttributesEx"
                    getCollection.Collection = pElement.AttributesEx
                    getCollection.IDAvailable = True
                Case "element.BaseClasses"
                    getCollection.Collection = pElement.BaseClasses
                    getCollection.IDAvailable = False
                Case "element.Connectors"
                    getCollection.Collection = pElement.Connectors
                    getCollection.IDAvailable = False
                Case "element.Constraints"
                    getCollection.Collection = pElement.Constraints
                    getCollection.IDAvailable = False
                Case "element.ConstraintsEx"
                    getCollection.Collection = pElement.ConstraintsEx
                    getCollection.IDAvailable = False
                Case "element.CustomProperties"
                    getCollection.Collection = pElement.CustomProperties
                    getCollection.IDAvailable = False
                Case "element.Diagrams"
                    getCollection.Collection = pElement.Diagrams
                    getCollection.IDAvailable = False
                Case "element.Efforts"
                    getCollection.Collection = pElement.Efforts
                    getCollection.IDAvailable = False
                Case "element.Elements"
                    getCollection.Collection = pElement.Elements
                    getCollection.IDAvailable = True
                Case "element.EmbeddedElements"
                    getCollection.Collection = pElement.EmbeddedElements
                    getCollection.IDAvailable = True
                Case "element.Files"
                    getCollection.Collection = pElement.Files
                    getCollection.IDAvailable = False
                Case "element.Issues"
                    getCollection.Collection = pElement.Issues
                    getCollection.IDAvailable = False
                Case "element.Methods"
                    getCollection.Collection = pElement.Methods
                    getCollection.IDAvailable = True
                Case "element.MethodsEx"
                    getCollection.Collection = pElement.MethodsEx
                    getCollection.IDAvailable = True
                Case "element.Metrics"
                    getCollection.Collection = pElement.Metrics
                    getCollection.IDAvailable = False
                Case "element.Partitions"
                    getCollection.Collection = pElement.Partitions
                    getCollection.IDAvailable = False
                Case "element.Realizes"
                    getCollection.Collection = pElement.Realizes
                    getCollection.IDAvailable = False
                Case "element.Requirements"
                    getCollection.Collection = pElement.Requirements
                    getCollection.IDAvailable = False
                Case "element.RequirementsEx"
                    getCollection.Collection = pElement.RequirementsEx
                    getCollection.IDAvailable = False
                Case "element.Resources"
                    getCollection.Collection = pElement.Resources
                    getCollection.IDAvailable = False
                Case "element.Risks"
                    getCollection.Collection = pElement.Risks
                    getCollection.IDAvailable = False
                Case "element.Scenarios"
                    getCollection.Collection = pElement.Scenarios
                    getCollection.IDAvailable = False
                Case "element.StateTransitions"
                    getCollection.Collection = pElement.StateTransitions
                    getCollection.IDAvailable = False
                Case "element.TaggedValues"
                    getCollection.Collection = pElement.TaggedValues
                    getCollection.IDAvailable = False
                Case "element.TaggedValuesEx"
                    getCollection.Collection = pElement.TaggedValuesEx
                    getCollection.IDAvailable = False
                Case "element.Tests"
                    getCollection.Collection = pElement.Tests
                    getCollection.IDAvailable = False
                ' An unrecognised key returns Nothing rather than an empty object, so callers must
                ' check for Nothing before reading Collection or IDAvailable.
                Case Else
                    getCollection.Collection = Nothing
                    getCollection.IDAvailable = False
                    Return Nothing
            End Select
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Get collection exception", ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Builds a new list on every call, in the same order as the Select Case in getCollection;
    ''' nothing is cached, so each isCollection call repeats all 27 Add calls.
    ''' </summary>
    Private Function standardCollections() As ArrayList
        standardCollections = New ArrayList
        Try
            standardCollections.Add("element.Attributes")
            standardCollections.Add("element.AttributesEx")
            standardCollections.Add("element.BaseClasses")
            standardCollections.Add("element.Connectors")
            standardCollections.Add("element.Constraints")
            standardCollections.Add("element.ConstraintsEx")
            standardCollections.Add("element.CustomProperties")
            standardCollections.Add("element.Diagrams")
            standardCollections.Add("element.Efforts")
            standardCollections.Add("element.Elements")
            standardCollections.Add("element.EmbeddedElements")
            standardCollections.Add("element.Files")
            standardCollections.Add("element.Issues")
            standardCollections.Add("element.Methods")
            standardCollections.Add("element.MethodsEx")
            standardCollections.Add("element.Metrics")
            standardCollections.Add("element.Partitions")
            standardCollections.Add("element.Realizes")
            standardCollections.Add("element.Requirements")
            standardCollections.Add("element.RequirementsEx")
            standardCollections.Add("element.Resources")
            standardCollections.Add("element.Risks")
            standardCollections.Add("element.Scenarios")
            standardCollections.Add("element.StateTransitions")
            standardCollections.Add("element.TaggedValues")
            standardCollections.Add("element.TaggedValuesEx")
            standardCollections.Add("element.Tests")
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Function
    ''' <summary>
    ''' True only when pSource equals one of the 27 keys exactly; ArrayList.Contains compares
    ''' strings with Equals, which is case sensitive, so "Element.Attributes" or a key with a
    ''' trailing space returns False.
    ''' </summary>
    Public Function isCollection(ByVal pSource As String) As Boolean
        Try
            If standardCollections().Contains(pSource) Then
                Return True
            End If
        Catch ex As Exception
            ' Any exception is logged, and the function then falls through to False.
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return False
    End Function
End Module
