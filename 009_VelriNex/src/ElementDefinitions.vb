''' <summary>
''' Collects the string keys, type names and allowed-value arrays for model elements, in the same
''' "prefix.Field" form that ConnectorDefinitions uses for connectors. Field and collection keys
''' begin with "element.", with a length constant for cutting off that prefix. Tagged-value names
''' are bare strings, reached through the "TV." prefix that getConnectorValue strips. Arrays list
''' the element types, visibilities and priorities a value can be checked against. Some text is
''' shared between groups; "Package", for example, is both an element type and a visibility.
''' </summary>
Module ElementDefinitions

    Friend Const cElement As String = "element."
    ''' <summary>
    ''' "element." is seven letters plus the dot, hence 8. The first 8 characters of
    ''' "element.Status" equal cElement, and the text from position 9 on, "Status", names the field.
    ''' </summary>
    Friend Const cElementLength As Integer = 8

    '' element types
    ' D - Think this is an internal group, need  to check what is group with type="Group"?
    ' D4 - Task not valid for EA, or is task for package. all other dX not defined. May use though for portfolio eventually?

    Friend Const cftAction As String = "Action"
    ''' <summary>
    ''' Not every type declared here is in an array below. ActionPin, ActivityParameter and
    ''' CentralBufferNode, among others, are in neither SupportedElementFormTypes nor
    ''' validElementTypes, so a check against either array rejects them.
    ''' </summary>
    Friend Const cftActionPin As String = "ActionPin"
    Friend Const cftActivity As String = "Activity"
    Friend Const cftActivityParameter As String = "ActivityParameter"
    Friend Const cftActivityPartition As String = "ActivityPartition"
    Friend Const cftActivityRegion As String = "ActivityRegion"
    Friend Const cftActor As String = "Actor"
    Friend Const cftArtifact As String = "Artifact"
    Friend Const cftAssociation As String = "Association"
    Friend Const cftBoundary As String = "Boundary"
    Friend Const cftCentralBufferNode As String = "CentralBufferNode"
    Friend Const cftChange As String = "Change"
    Friend Const cftClass As String = "Class"
    Friend Const cftCollaboration As String = "Collaboration"
    Friend Const cftCollaborationOccurrence As String = "CollaborationOccurrence"
    Friend Const cftComment As String = "Comment"
    Friend Const cftComponent As String = "Component"
    Friend Const cftConditionalNode As String = "ConditionalNode"
    Friend Const cftConstraint As String = "Constraint"
    Friend Const cftDataStore As String = "DataStore"
    Friend Const cftDataType As String = "DataType"
    Friend Const cftDecision As String = "Decision"
    Friend Const cftDeploymentSpecification As String = "DeploymentSpecification"
    Friend Const cftDevice As String = "Device"
    Friend Const cftDiagramFrame As String = "DiagramFrame"
    Friend Const cftEmbeddedElement As String = "EmbeddedElement"
    Friend Const cftEntity As String = "Entity"
    Friend Const cftEntryPoint As String = "EntryPoint"
    Friend Const cftEnumeration As String = "Enumeration"
    Friend Const cftEvent As String = "Event"
    Friend Const cftExceptionHandler As String = "ExceptionHandler"
    Friend Const cftExecutionEnvironment As String = "ExecutionEnvironment"
    Friend Const cftExitPoint As String = "ExitPoint"
    Friend Const cftExpansionNode As String = "ExpansionNode"
    Friend Const cftExpansionRegion As String = "ExpansionRegion"
    Friend Const cftFeature As String = "Feature"
    Friend Const cftGUIElement As String = "GUIElement"
    Friend Const cftInformationItem As String = "InformationItem"
    Friend Const cftInteraction As String = "Interaction"
    Friend Const cftInteractionFragment As String = "InteractionFragment"
    Friend Const cftInteractionOccurrence As String = "InteractionOccurrence"
    Friend Const cftInteractionState As String = "InteractionState"
    Friend Const cftInterface As String = "Interface"
    Friend Const cftInterruptibleActivityRegion As String = "InterruptibleActivityRegion"
    Friend Const cftIssue As String = "Issue"
    Friend Const cftLabel As String = "Label"
    Friend Const cftLoopNode As String = "LoopNode"
    Friend Const cftMergeNode As String = "MergeNode"
    Friend Const cftMessageEndpoint As String = "MessageEndpoint"
    Friend Const cftNode As String = "Node"
    Friend Const cftNote As String = "Note"
    Friend Const cftObject As String = "Object"
    Friend Const cftObjectNode As String = "ObjectNode"
    ''' <summary>
    ''' cftPackage holds the same text as cPackage. Both arrays below list cPackage rather than this
    ''' constant; the stored value is "Package" either way.
    ''' </summary>
    Friend Const cftPackage As String = "Package"
    Friend Const cftParameter As String = "Parameter"
    Friend Const cftPart As String = "Part"
    Friend Const cftPort As String = "Port"
    Friend Const cftPrimitiveType As String = "PrimitiveType"
    Friend Const cftProtocolStateMachine As String = "ProtocolStateMachine"
    Friend Const cftProvidedInterface As String = "ProvidedInterface"
    Friend Const cftRegion As String = "Region"
    Friend Const cftReport As String = "Report"
    Friend Const cftRequiredInterface As String = "RequiredInterface"
    Friend Const cftRequirement As String = "Requirement"
    Friend Const cftRisk As String = "Risk"
    Friend Const cftScreen As String = "Screen"
    Friend Const cftSequence As String = "Sequence"
    Friend Const cftSignal As String = "Signal"
    Friend Const cftState As String = "State"
    Friend Const cftStateMachine As String = "StateMachine"
    Friend Const cftStateNode As String = "StateNode"
    Friend Const cftSynchronization As String = "Synchronization"
    Friend Const cftTask As String = "Task"
    Friend Const cftText As String = "Text"
    Friend Const cftTimeLine As String = "TimeLine"
    Friend Const cftTrigger As String = "Trigger"
    Friend Const cftUMLDiagram As String = "UMLDiagram"
    ''' <summary>
    ''' Association, Collaboration, Package, Sequence and UseCase appear here and among the
    ''' connector types in ConnectorDefinitions with identical text. A bare type name alone
    ''' therefore does not show whether it refers to an element or to a connector.
    ''' </summary>
    Friend Const cftUseCase As String = "UseCase"

    '' Element visibilities
    Friend Const cPublic As String = "Public"
    ''' <summary>
    ''' The four visibility names make up validVisibilityValues. cPackage also serves as the
    ''' "Package" element type in both type arrays.
    ''' </summary>
    Friend Const cPrivate As String = "Private"
    Friend Const cProtected As String = "Protected"
    Friend Const cPackage As String = "Package"

    '' Element priority
    Friend Const cLow As String = "Low"
    ''' <summary>
    ''' The three priority names make up validPriorityValues, in rising order from cLow to cHigh. A
    ''' value is valid only if it matches one of them exactly.
    ''' </summary>
    Friend Const cMedium As String = "Medium"
    Friend Const cHigh As String = "High"


    '' Element properties
    Friend Const eAlias As String = "element.Alias"
    ''' <summary>
    ''' Each property key is cElement followed by a field name. Cutting off the first 8 characters
    ''' leaves the field, so "element.Author" gives "Author".
    ''' </summary>
    Friend Const eAuthor As String = "element.Author"
    Friend Const eComplexity As String = "element.Complexity"
    Friend Const eCreated As String = "element.Created"
    Friend Const eDifficulty As String = "element.Difficulty"
    Friend Const eGenType As String = "element.GenType"
    Friend Const eKeywords As String = "element.Keywords"
    Friend Const eModified As String = "element.Modified"
    Friend Const eName As String = "element.Name"
    Friend Const eNotes As String = "element.Notes"
    Friend Const ePhase As String = "element.Phase"
    Friend Const ePriority As String = "element.Priority"
    Friend Const eStatus As String = "element.Status"
    Friend Const eStereotype As String = "element.Stereotype"
    Friend Const eType As String = "element.Type"
    Friend Const eVersion As String = "element.Version"
    Friend Const eVisibility As String = "element.Visibility"
    Friend Const eGenFile As String = "element.Genfile"
    ''' <summary>
    ''' The field part of this key is "SortOrder", so the constant's name and the text it holds
    ''' differ. Search by the value, not by "Sort", when tracing where this field is used.
    ''' </summary>
    Friend Const eSort As String = "element.SortOrder"

    ' Note that a profile definition file could be read to get the elements that have meta-data associated with them and the metadata
    ' reated to project management
    ' elements in the profile that are in the extensionProperty metadata
    '' Actor "Effort", "Phase", "Start Date", "Status"

    '' Element info
    Friend Const eID As String = "elementID"
    ''' <summary>
    ''' Like the connector info keys, these have no dot after "element". They fall outside a test on
    ''' the "element." prefix and stay a separate group from the editable properties.
    ''' </summary>
    Friend Const eGUID As String = "elementGUID"
    Friend Const eObjectType As String = "elementObjectType"
    Friend Const eMetaType As String = "elementMetaType"

    ''' <summary>
    ''' Multiplicity and Locked carry the "element." prefix like the property keys above, although
    ''' they are declared apart from that group.
    ''' </summary>
    Friend Const eMultiplicity As String = "element.Multiplicity"
    Friend Const eLocked As String = "element.Locked"

    '' Package settings
    Friend Const pIsVersionControl As String = "package.IsVersionControlled"

    '' Collections 
    Friend Const colAttributes As String = "element.Attributes"
    ''' <summary>
    ''' Attributes, Constraints, Methods, Requirements and TaggedValues each have a second key
    ''' ending in "Ex". Both forms of each are separate strings, so code that handles one of them
    ''' does not match the other.
    ''' </summary>
    Friend Const colAttributesEx As String = "element.AttributesEx"
    Friend Const colBaseClasses As String = "element.BaseClasses"
    Friend Const colConnectors As String = "element.Connectors"
    Friend Const colConstraints As String = "element.Constraints"
    Friend Const colConstraintsEx As String = "element.ConstraintsEx"
    Friend Const colCustomProperties As String = "element.CustomProperties"
    Friend Const colDiagrams As String = "element.Diagrams"
    Friend Const colEfforts As String = "element.Efforts"
    Friend Const colElements As String = "element.Elements"
    Friend Const colEmbeddedElements As String = "element.EmbeddedElements"
    Friend Const colFiles As String = "element.Files"
    Friend Const colIssues As String = "element.Issues"
    Friend Const colMethods As String = "element.Methods"
    Friend Const colMethodsEx As String = "element.MethodsEx"
    Friend Const colMetrics As String = "element.Metrics"
    Friend Const colPartitions As String = "element.Partitions"
    Friend Const colRealizes As String = "element.Realizes"
    Friend Const colRequirements As String = "element.Requirements"
    Friend Const colRequirementsEx As String = "element.RequirementsEx"
    Friend Const colResources As String = "element.Resources"
    Friend Const colRisks As String = "element.Risks"
    Friend Const colScenarios As String = "element.Scenarios"
    Friend Const colStateTransitions As String = "element.StateTransitions"
    ''' <summary>
    ''' This is the element counterpart of ConnectorDefinitions.ccTaggedValues. Both keys end in
    ''' ".TaggedValues" and differ only in their prefix.
    ''' </summary>
    Friend Const colTaggedValues As String = "element.TaggedValues"
    Friend Const colTaggedValuesEx As String = "element.TaggedValuesEx"
    Friend Const colTests As String = "element.Tests"

    '' Attributes and operations - unusual in that EA appears to return a string "element.Attributes.Attribute.X" where X is the full name of 
    '' the attribute.
    '' Therefore load into the attribute dictionary just using the left 9 characters as key or "elementx.Operation.X" for operations.
    Friend Const cftNotSet As String = "NotSet"
    ''' <summary>
    ''' "Attribute" and "Operation" both have nine letters, so both lengths are 9. The first 9
    ''' characters of "Operation.Start" are "Operation", which is enough to tell the two kinds
    ''' apart.
    ''' </summary>
    Friend Const cftAttribute As String = "Attribute"
    Friend Const cftAttributeLength As Integer = 9
    Friend Const cftOperation As String = "Operation"
    Friend Const cftOperationLength As Integer = 9
    ''' <summary>
    ''' These lower-case forms are separate strings from cftAttribute and cftOperation. Under the
    ''' default binary comparison, "attribute" does not equal "Attribute", although both lengths are
    ''' still 9.
    ''' </summary>
    Friend Const cAttribute As String = "attribute"
    Friend Const cAttributeLength As Integer = 9
    Friend Const cOperation As String = "operation"
    Friend Const cOperationLength As Integer = 9

    ' Element Attributes
    '' Validation constants 
    ' these are values that are not used in EA but are used in local validation
    Friend cValidationKey As String = "Valid key"

    ' Constants used in drop down menus and lists that are stored in tagged values
    ' Note that these values are generic, hence the NO custompropertiename prefix
    Friend Const cTV_Anchor As String = "Anchor"
    ''' <summary>
    ''' These names are bare tag names. A key such as "TV.BackColor" starts with "TV", so
    ''' getConnectorValue drops its first three characters and looks up "BackColor" as a tagged
    ''' value.
    ''' </summary>
    Friend Const cTV_Autosize As String = "Autosize"
    Friend Const cTV_BackColor As String = "BackColor"
    Friend Const cTV_ElementType As String = "ElementType"
    Friend Const cTV_ControlType As String = "ControlType"
    Friend Const cTV_BorderStyle As String = "BorderStyle"
    Friend Const cTV_Font As String = "Font"
    Friend Const cTV_ForeColor As String = "ForeColor"
    Friend Const cTV_isActive As String = "isActive"
    Friend Const cTV_isEnabled As String = "isEnabled"
    Friend Const cTV_isReadOnly As String = "isReadOnly"
    Friend Const cTV_TabOrder As String = "TabOrder"
    Friend Const cTV_TextAlign As String = "TextAlign"
    Friend Const cTV_Tooltip As String = "Tooltip"

    ' Constants used in tagged values unique to a profile
    Friend Const cTV_DefaultValue As String = "DefaultValue"
    Friend Const cTV_ButtonAction As String = "ButtonAction"
    Friend Const cTV_ComboSelectionList As String = "ComboSelectionList"
    Friend Const cTV_ListviewSelect As String = "ListviewSelect"
    Friend Const cTV_Mandatory As String = "Mandatory"
    ''' <summary>
    ''' The four RelatedElement names split into stereotype and type, once for the connector and
    ''' once for the related element, giving two pairs of keys.
    ''' </summary>
    Friend Const cTV_RelatedElementConnectorStereotype As String = "RelatedElementConnectorStereotype"
    Friend Const cTV_RelatedElementConnectorType As String = "RelatedElementConnectorType"
    Friend Const cTV_RelatedElementStereotype As String = "RelatedElementStereotype"
    Friend Const cTV_RelatedElementType As String = "RelatedElementType"
    Friend Const cTV_Value As String = "Value"
    Friend Const cTV_Stereotypes As String = "Stereotypes"
    ''' <summary>
    ''' The constant names are shorter than the text they hold: cTV_RTBDataSource holds
    ''' "RichtextBoxDataSource" and cTV_TBDataSource holds "TextBoxDataSource". A text search for
    ''' the stored tag name will not find the constant by its abbreviation.
    ''' </summary>
    Friend Const cTV_RTBDataSource As String = "RichtextBoxDataSource"
    Friend Const cTV_TBDataSource As String = "TextBoxDataSource"
    Friend Const cTV_CheckBoxDataSource As String = "CheckBoxDataSource"
    Friend Const cTV_CheckedBoxCheckedStatus As String = "CheckedBoxCheckedStatus"
    Friend Const cTV_LabelText As String = "LabelText"

    ' Constants used to store custome properties associated with the diagrams defined in a profile extension.
    Friend Const cTV_x As String = "x"
    ''' <summary>
    ''' x, y, width and height are lower-case single words, so under an exact comparison a tag named
    ''' "X" or "Width" does not equal them.
    ''' </summary>
    Friend Const cTV_y As String = "y"
    Friend Const cTV_width As String = "width"
    Friend Const cTV_height As String = "height"
    ''' <summary>
    ''' cTV is the three-character prefix that getConnectorValue removes with Right(pvalue,
    ''' Len(pvalue) - 3), so "TV.Phase" yields the tag name "Phase".
    ''' </summary>
    Friend Const cTV As String = "TV."
    ''' <summary>
    ''' Unlike the other length values, cTVLength has no As clause and is a field rather than a
    ''' Const, so it can be reassigned at run time.
    ''' </summary>
    Friend cTVLength = 3

    'Element names
    'Velvivan Core elements in the repository in
    Friend Const cNOMDG As String = "EA Core Elements"
    ''' <summary>
    ''' Both names are fixed text that includes spaces and the leading "EA ", so any lookup by these
    ''' names must match that exact spelling.
    ''' </summary>
    Friend Const cSearch As String = "EA Search"

    '' Element forms
    'Velvivan Core supported element forms.
    Friend SupportedElementFormTypes As String() = {cftAction, _
                                                    cftActivity, _
                                                    cftActor, _
                                                    cftArtifact, _
                                                    cftChange, _
                                                    cftClass, _
                                                    cftComponent, _
                                                    cftEnumeration, _
                                                    cftFeature, _
                                                    cftInformationItem, _
                                                    cftIssue, _
                                                    cftObject, _
                                                    cPackage, _
                                                    cftRequirement, _
                                                    cftRisk, _
                                                    cftTask, _
                                                    cftUseCase, _
                                                    cftGUIElement, _
                                                    cftEvent, _
                                                    cftArtifact, _
                                                    cftAttribute, _
                                                    cftDecision, _
                                                    cftActivityPartition, _
                                                    cftObjectNode, _
                                                    cftNode, _
                                                    "SysBoundary"}

    ''' <summary>
    ''' Artifact and Node each appear twice in this array, as Artifact does in
    ''' SupportedElementFormTypes. A Contains test gives the same result, but a count or a loop over
    ''' the array sees those entries twice. This array also holds types absent from
    ''' SupportedElementFormTypes, such as DataStore and Note, while Attribute and "SysBoundary"
    ''' appear only in SupportedElementFormTypes.
    ''' </summary>
    Friend validElementTypes As String() = {cftAction, _
                                            cftActivity, _
                                            cftActor, _
                                            cftArtifact, _
                                            cftChange, _
                                            cftClass, _
                                            cftComponent, _
                                            cftFeature, _
                                            cftInformationItem, _
                                            cftIssue, _
                                            cftObject, _
                                            cPackage, _
                                            cftRequirement, _
                                            cftRisk, _
                                            cftTask, _
                                            cftUseCase, _
                                            cftEvent, _
                                            cftDataStore, _
                                            cftEnumeration, _
                                            cftExceptionHandler, _
                                            cftEntity, _
                                            cftGUIElement, _
                                            cftNode, _
                                            cftActivityPartition, _
                                            cftActivityRegion, _
                                            cftArtifact, _
                                            cftAssociation, _
                                            cftBoundary, _
                                            cftCollaboration, _
                                            cftConstraint, _
                                            cftDecision, _
                                            cftDeploymentSpecification, _
                                            cftEmbeddedElement, _
                                            cftEntryPoint, _
                                            cftExitPoint, _
                                            cftExpansionNode, _
                                            cftExpansionRegion, _
                                            cftDiagramFrame, _
                                            cftInteractionOccurrence, _
                                            cftInteractionState, _
                                            cftInterface, _
                                            cftInterruptibleActivityRegion, _
                                            cftNode, _
                                            cftNote, _
                                            cftParameter, _
                                            cftPart, _
                                            cftPort, _
                                            cftProvidedInterface, _
                                            cftReport, _
                                            cftRequiredInterface, _
                                            cftSequence, _
                                            cftState, _
                                            cftStateNode, _
                                            cftSynchronization, _
                                            cftText, _
                                            cftTimeLine, _
                                            cftUMLDiagram}

    ' Visibility types
    Friend validVisibilityValues As String() = {cPublic, _
                                                cPrivate, _
                                                cProtected, _
                                                cPackage}

    ' Priority values
    Friend validPriorityValues As String() = {cLow, _
                                                cMedium, _
                                                cHigh}


    ' Constraint types
    Friend Const cConstraint_PreCondition As String = "Pre-condition"
    ''' <summary>
    ''' The constraint type names keep the hyphen and the lower-case second word, so an exact match
    ''' needs "Pre-condition" and "Post-condition" written exactly that way.
    ''' </summary>
    Friend Const cConstraint_PostCondition As String = "Post-condition"
    ''' <summary>
    ''' "Proposed" is a status value grouped with the constraint types, not a constraint type
    ''' itself, and is used as the default status.
    ''' </summary>
    Friend Const cConstraint_DefaultStatus As String = "Proposed"

End Module
