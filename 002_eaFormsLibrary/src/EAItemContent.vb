Imports VelriNex

''' <summary>
''' Reads and saves one field of the EA item behind a form (element, connector or attribute). The
''' field is a data source name such as "element.Name" or a tagged value "TV.name"; the work is done
''' by the VelriNex content and tagged value functions.
''' </summary>
Friend Module EAItemContent

    Friend Function getEAItemValue(ByVal pRepository As EA.Repository, ByVal pItem As I_EAFormItem, ByVal pField As String) As String
        Try
            Select Case pItem.EAFType
                Case EAFFormType.Element : Return ElementContent.getElementValue(pRepository, pItem.EAFObject, pField)
                Case EAFFormType.Connector : Return ConnectorContent.getConnectorValue(pRepository, pItem.EAFObject, pField)
                Case EAFFormType.Attribute : Return AttributeContent.getAttributeValue(pRepository, pItem.EAFObject, pField)
            End Select
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("getEAItemValue exception", ex.ToString)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns True when the value was stored. A "TV." field is stored as a tagged value of the item.
    ''' </summary>
    Friend Function SaveEAItem(ByVal pRepository As EA.Repository, ByVal pItem As I_EAFormItem, ByVal pField As String,
                               ByVal pValue As String, Optional ByVal isRTF As Boolean = False) As Boolean
        Try
            Dim isTV As Boolean = TaggedValueFunctions.isTaggedValue(pField)
            Dim tvName As String = TaggedValueFunctions.FormatTaggedValueToDisplay(pField)
            Select Case pItem.EAFType
                Case EAFFormType.Element
                    Dim lElement As EA.Element = pItem.EAFObject
                    If isTV Then Return TaggedValueFunctions.setElementTaggedValue(pRepository, lElement, tvName, pValue, True, isRTF)
                    Return ElementContent.setElementValue(pRepository, lElement, pField, pValue, isRTF)
                Case EAFFormType.Connector
                    Dim lConnector As EA.Connector = pItem.EAFObject
                    If isTV Then Return TaggedValueFunctions.setConnectorTaggedValue(pRepository, lConnector, tvName, pValue, True, isRTF)
                    Return ConnectorContent.setConnectorValue(pRepository, lConnector, pField, pValue, isRTF)
                Case EAFFormType.Attribute
                    Dim lAttribute As EA.Attribute = pItem.EAFObject
                    If isTV Then Return TaggedValueFunctions.setAttributeTaggedValue(pRepository, lAttribute, tvName, pValue, True, isRTF)
                    Return AttributeContent.setAttributeValue(pRepository, lAttribute, pField, pValue, isRTF)
            End Select
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("SaveEAItem exception", ex.ToString)
        End Try
        Return False
    End Function

End Module
