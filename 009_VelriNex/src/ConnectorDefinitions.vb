''' <summary>
''' Holds the string keys and the connector type names used to read, write and check connector
''' fields. The "connector." field keys have the same text as the literals tested in
''' ConnectorContent's Select Case blocks. validConnectorTypes is the list that setConnectorValue
''' checks a requested type against before it writes that type.
''' </summary>
Module ConnectorDefinitions

    '' Connector properties 
    Friend Const cConnector As String = "connector."
    ''' <summary>
    ''' Equals the length of "connector." (nine letters plus the dot). So the first 10 characters of
    ''' a key are the prefix, and the text from position 11 on is the field name: "connector.Alias"
    ''' gives "Alias".
    ''' </summary>
    Friend Const cConnectorLength As Integer = 10
    ''''''''''
    '' Connector types
    '' See EA Function reference for the connector.type attribute 
    '' These are all the valid types for connectors when creating connectors using the EA API
    '' Cerate connector functions will check this list and an error will be produced if the connector to be created isnt in the list
    ''''

    Friend Const cctAbstraction As String = "Abstraction"
    Friend Const cctAggregation As String = "Aggregation"
    Friend Const cctAssembly As String = "Assembly"
    Friend Const cctAssociation As String = "Association"
    Friend Const cctCollaboration As String = "Collaboration"
    Friend Const cctCommunicationPath As String = "CommunicationPath"
    Friend Const cctConnector As String = "Connector"
    Friend Const cctControlFlow As String = "ControlFlow"
    Friend Const cctDelegate As String = "Delegate"
    Friend Const cctDependency As String = "Dependency"
    Friend Const cctDeployment As String = "Deployment"
    Friend Const cctERLink As String = "ERLink"
    Friend Const cctExtension As String = "Extension"
    Friend Const cctGeneralization As String = "Generalization"
    Friend Const cctInformationFlow As String = "InformationFlow"
    Friend Const cctInstantiation As String = "Instantiation"
    Friend Const cctInterruptFlow As String = "InterruptFlow"
    Friend Const cctManifest As String = "Manifest"
    Friend Const cctNesting As String = "Nesting"
    Friend Const cctNoteLink As String = "NoteLink"
    Friend Const cctObjectFlow As String = "ObjectFlow"
    ''' <summary>
    ''' "Package" has the same text as cftPackage and cPackage in ElementDefinitions, so a bare
    ''' "Package" string does not say whether a connector type, an element type or a visibility is
    ''' meant.
    ''' </summary>
    Friend Const cctPackage As String = "Package"
    Friend Const cctProtocolConformance As String = "ProtocolConformance"
    Friend Const cctProtocolTransition As String = "ProtocolTransition"
    ''' <summary>
    ''' The spelling stored and matched is "Realisation". Because the check in setConnectorValue is
    ''' exact, a type written as "Realization" is rejected and only logged.
    ''' </summary>
    Friend Const cctRealisation As String = "Realisation"
    Friend Const cctSequence As String = "Sequence"
    Friend Const cctStateFlow As String = "StateFlow"
    Friend Const cctSubstitution As String = "Substitution"
    Friend Const cctUsage As String = "Usage"
    Friend Const cctUseCase As String = "UseCase"

    '''''''''''
    ' Connector fields 
    '
    ' Key for fields mapped to connector
    ' (Note that not everything in EA's connector set of fields can be edited
    ''''''''''''''''''''''''''''''''''''''''
    Friend Const ccAlias As String = "connector.Alias"
    ''' <summary>
    ''' These keys have the same text as the literals in getcValue and setConnectorValue, but those
    ''' functions do not reference these constants. Renaming a key here therefore needs the matching
    ''' literal changed in both Select Case blocks, or that field stops being read and written.
    ''' </summary>
    Friend Const ccDirection As String = "connector.Direction"
    Friend Const ccName As String = "connector.Name"
    Friend Const ccNotes As String = "connector.Notes"
    Friend Const ccStereotype As String = "connector.Stereotype"
    ''' <summary>
    ''' Of the six field keys, only ccType has its write checked against validConnectorTypes. A read
    ''' of the type goes straight to conn.Type with no check.
    ''' </summary>
    Friend Const ccType As String = "connector.Type"

    ' EA connector elements not covered above but worth noting - Phase, Status (project management) Version etc

    '' Connector info
    Friend Const ccID As String = "connectorID"
    ''' <summary>
    ''' These info keys have no dot after "connector", so they do not begin with cConnector and a
    ''' test on the "connector." prefix does not select them. getcValue has no case for any of them,
    ''' so it returns an empty string.
    ''' </summary>
    Friend Const ccGUID As String = "connectorGUID"
    Friend Const ccObjectType As String = "connectorObjectType"
    Friend Const ccMetaType As String = "connectorMetaType"

    '' Collections 
    Friend Const ccTaggedValues As String = "connector.TaggedValues"

    ''' <summary>
    ''' Lists all 30 cct constants in declaration order, each once. It is a Friend array rather than
    ''' a constant, so its contents can be changed at run time. setConnectorValue accepts a type
    ''' only when it equals one entry exactly.
    ''' </summary>
    Friend validConnectorTypes As String() = {cctAbstraction, _
                                                cctAggregation, _
                                                cctAssembly, _
                                                cctAssociation, _
                                                cctCollaboration, _
                                                cctCommunicationPath, _
                                                cctConnector, _
                                                cctControlFlow, _
                                                cctDelegate, _
                                                cctDependency, _
                                                cctDeployment, _
                                                cctERLink, _
                                                cctExtension, _
                                                cctGeneralization, _
                                                cctInformationFlow, _
                                                cctInstantiation, _
                                                cctInterruptFlow, _
                                                cctManifest, _
                                                cctNesting, _
                                                cctNoteLink, _
                                                cctObjectFlow, _
                                                cctPackage, _
                                                cctProtocolConformance, _
                                                cctProtocolTransition, _
                                                cctRealisation, _
                                                cctSequence, _
                                                cctStateFlow, _
                                                cctSubstitution, _
                                                cctUsage, _
                                                cctUseCase}

End Module
