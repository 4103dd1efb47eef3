Option Explicit On
Option Strict On
Option Infer On

''' <summary>
''' Each constant is the key that AttributeContent matches literally in its Select Case. Changing a
''' value here without changing the matching Case label makes that field read as empty and fail to
''' write.
''' </summary>
Module AttributeDefinitions

#Region "Attribute Field Definitions "

    ''' <summary>
    ''' attribute.ID, attribute.GUID, attribute.Style and attribute.ObjectType have no case in
    ''' AttributeContent. Reading them yields an empty string and writing them is only logged.
    ''' </summary>
    Friend Const aAlias As String = "attribute.Alias"                               '- (String) The Alias property is meaningful only if TypeClass is Attribute; it identifies 
    ' the alternative name (alias), if any, given to the Attribute. 

    Friend Const aAllowDuplicates As String = "attribute.AllowDuplicates"              '- (Boolean) Returns TRUE if the Attribute is to be allowed duplicate values; this property is 
    ' valid only if TypeClass is Attribute. 

    Friend Const aID As String = "attribute.ID"                                    '- ID (Long Integer R/O) An integer value automatically assigned to every Attribute when 
    ' saved to the repository; it is unique within the model. 

    Friend Const aGUID As String = "attribute.GUID"                                 '- GUID (String R/O) A globally unique string value automatically assigned to every 
    ' Attribute when saved to the repository. 

    Friend Const aClassifiedID As String = "attribute.ClassifiedID"                              'ClassifiedID (Long Integer) Set or retrieve the ID of the object that is the type of the 
    ' Connector End Attribute, if any. This will be zero if no type is specified. This property 
    ' is valid only if the TypeClass property is Attribute or Connector End. 

    Friend Const aContainer As String = "attribute.Container"                                  'The Container property is used to specify whether the Attribute holds a (String) pointer 
    ' or a (String) value. It   can take one of these two values. 
    '   "Pointer" 
    '   "Value" 
    'If the Container property has the value Pointer, the Attribute holds an object reference 
    '(like a pointer). If the Container property has the value Value then some structured type 
    'is held. In this context, a '.hpp' file is a better example of a value type of container. 

    Friend Const aContainment As String = "attribute.Containment"                                 'Specifies the type of containment for a Connector End Attribute. 

    ''' <summary>
    ''' Read and written as plain text. Nothing here checks that the default suits the attribute's
    ''' type.
    ''' </summary>
    Friend Const aDefault As String = "attribute.Default"                                 'Specifies the default value held by the Attribute (if applicable); this property is valid 
    ' only if TypeClass is Attribute or Connector End. 

    Friend Const aIsCollection As String = "attribute.IsCollection"                             'Set or retrieve the IsCollection property of a Connector End Attribute. True if this 
    ' End navigates to a Collection of objects, particularly if this is a relationship between 
    ' a Whole and its Parts; False if the End navigates to a reference. 

    Friend Const aIsConst As String = "attribute.IsConst"                               '(Boolean) Returns TRUE if the Attribute is declared as being of a constant value throughout 
    ' the lifetime of the Attribute; this property is valid only if TypeClass is Attribute or 
    ' Connector End. 

    Friend Const aIsDerived As String = "attribute.IsDerived"                               'Tests or sets whether this Attribute or End is derived or not. 

    ''' <summary>
    ''' Read back as "True" or "False" text, since getAValue converts booleans with CStr.
    ''' </summary>
    Friend Const aIsID As String = "attribute.IsID"                                  'IsID (Boolean) Returns TRUE if this is an identity, PK, attribute 

    Friend Const aIsOrdered As String = "attribute.IsOrdered"                               'Tests or sets whether this Attribute or End is ordered or not. 

    Friend Const aIsStatic As String = "attribute.IsStatic"                                '(Boolean)Returns TRUE if the Attribute should be considered as static within the context 
    ' of its declaration ; this property is valid only if TypeClass is Attribute or Connector 
    ' End. 

    Friend Const aLength As String = "attribute.Length"                                 'This returns a String value value of the Attribute length in characters. If there is no 
    ' length defined this will return the empty string; this property is valid only if TypeClass 
    ' is Attribute or Connector End. 

    Friend Const aLowerBound As String = "attribute.LowerBound"                              'Lower Bound part of Multiplicity 

    ''' <summary>
    ''' The only key whose value setAttributeValue writes without conversion.
    ''' </summary>
    Friend Const aName As String = "attribute.Name"                                  '- The name of the Attribute. 

    ''' <summary>
    ''' The only key for which setAttributeValue honours its isRTF flag.
    ''' </summary>
    Friend Const aNotes As String = "attribute.Notes"                                  'Any Notes associated with this Attribute 

    ''' <summary>
    ''' Read as decimal text and written by casting the text to Integer, so "3" works and "third"
    ''' makes the set return False.
    ''' </summary>
    Friend Const aPos As String = "attribute.Pos"                                   'Attribute sequence Position in returned set 

    Friend Const aPrecision As String = "attribute.Precision"                              'This string value parameterizes the type of the Attribute; however, it is expecting a 
    ' Number value (like a Length) and not the indication of some type. It is recommended that 
    ' a Tagged Value be used instead. This property is valid only if TypeClass is Attribute or 
    ' Connector End. 


    Friend Const aScale As String = "attribute.Scale"                                   'A numeric value that indicates the scale of a Attribute. This is only valid if TypeClass 
    ' is Attribute or Connector End 

    Friend Const aStyle As String = "attribute.Style"                                 'Defines the style of an Attribute example  
    ' att.Style = "att=eval^ref=GUID.MyCustomAttStyle" 

    Friend Const aStereotype As String = "attribute.Stereotype"                             'The Stereotype of the Attribute 

    ''' <summary>
    ''' The value is passed through as a string, so the caret form must already be in the text
    ''' supplied.
    ''' </summary>
    Friend Const aSubsettedProperty As String = "attribute.SubsettedProperty"                     'The subsetted property (keyword Subsets in UML) applies to attributes and connector ends. 
    ' Prepend the value with "{subsets}" and enclose it in carets (for example: "^{subsets} 
    ' MyPart^".) 

    Friend Const aType As String = "attribute.Type"                                  'Returns a String value value of the type for this Attribute; this property is valid only 
    ' if TypeClass is Attribute or Connector End. 

    Friend Const aUpperBound As String = "attribute.UpperBound"                             'Upper part of Multiplicity range 

    ''' <summary>
    ''' No check against these values is made when writing, so any string reaches the attribute.
    ''' </summary>
    Friend Const aVisibility As String = "attribute.Visibility"                              'A String which take on one of these pre-defined values: 
    ' "Public" 
    ' "Private" 
    ' "Protected" 

    Friend Const aObjectType As String = "attribute.ObjectType"




#End Region


End Module
