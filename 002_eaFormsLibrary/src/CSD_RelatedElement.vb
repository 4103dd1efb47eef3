' Holds a control's related-element settings for editing in a property grid: element name, type
' and stereotype, connector type and stereotype, default value and value. The constructor copies
' all seven from the ControlDefinition. save writes all seven back onto the definition returned by
' the base save. A property added to one list needs matching handling in the other.
Imports System.ComponentModel

Friend Class CSD_RelatedElement
	Inherits CSD
    Implements I_CSD

    <Description("Value / data source"), Category("Data")> Public Property Value() As String

    Private _FD As FormDefinition

    <Category("Related Element")> Public Property RelatedElementName() As String

    <Category("Related Element")> Public Property RelatedElementType() As String

    <Category("Related Element")> Public Property RelatedElementStereotype() As String

    <Category("Related Element")> Public Property RelatedConnectorType() As String

    <Category("Related Element")> Public Property RelatedConnectorStereotype() As String

    <Category("Data")> Public Property DefaultValue() As String

    Public Sub New(ByVal pCd As ControlDefinition, ByVal pFD As FormDefinition)
		MyBase.New(pCd)
		Value = "VALUE"
        ' These empty-string and placeholder defaults are all replaced by the pCd reads below.
        RelatedElementName = ""
        RelatedElementType = ""
        RelatedElementStereotype = ""
        RelatedConnectorType = ""
        RelatedConnectorStereotype = ""
        DefaultValue = "Default Value"

        RelatedElementName = pCd.RelatedElementName
		RelatedElementType = pCd.RelatedElementType
		RelatedElementStereotype = pCd.RelatedElementStereotype
		RelatedConnectorType = pCd.RelatedConnectorType
		RelatedConnectorStereotype = pCd.RelatedConnectorStereotype
        Value = pCd.Value
        DefaultValue = pCd.DefaultValue
        _FD = pFD
	End Sub
	
	Public Overrides Function save() As ControlDefinition Implements I_CSD.save
		Try
			
			_CD = MyBase.save
			
			If Not _CD Is Nothing Then
				_CD.RelatedElementName = RelatedElementName
				_CD.RelatedElementType = RelatedElementType
				_CD.RelatedElementStereotype = RelatedElementStereotype
				_CD.RelatedConnectorType = RelatedConnectorType
				_CD.RelatedConnectorStereotype = RelatedConnectorStereotype
                _CD.DefaultValue = DefaultValue
                _CD.Value = Value
			End If
			
		Catch ex As Exception
			' Failures are logged rather than raised, so the returned _CD may be Nothing or hold
			' only the fields copied before the exception.
			PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
		End Try
		
		Return _CD
		
	End Function
End Class
