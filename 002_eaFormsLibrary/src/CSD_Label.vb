' Presents a label's ControlDefinition as editable property-grid properties. The constructor
' copies Text, Value and Autosize out of the definition. save lets the base class produce a
' definition, then writes those three values back into it.
Imports System.ComponentModel
Imports System.Drawing

Friend Class CSD_Label
    Inherits CSD
    Implements I_CSD

    <Description("Display text - double click to open edit box and multiline text"), Category("Data")> Public Property Text() As String

    <Description("Auto generated text on creation - used when no text is defined"), Category("Data")> Public Property Value() As String

    <Description("Size control to fit text"), Category("Attributes")> Public Property Autosize() As Boolean

    <Description("Control backimage"), Category("Appearance")> Public Property BackImage() As Image

	Public Sub New(ByVal pCd As ControlDefinition)
		MyBase.New(pCd)
		Text = "NOTSET"
		Value = "VALUE"

        Autosize = False


		' These reads replace the placeholder defaults set just above.
		Text = pCd.Text
		Value = pCd.Value
		Autosize = pCd.Autosize
	End Sub
	
	Public Overrides Function save() As ControlDefinition Implements I_CSD.save
		Try
			
			_CD = MyBase.save
			
			If Not _CD Is Nothing Then
				_CD.Autosize = Autosize
				_CD.Value = Value
				
				_CD.Text = Text
				
			End If
			
		Catch ex As Exception
			' Any exception is only logged, and save still returns whatever _CD holds, which may
			' be Nothing or only partly updated.
			PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
		End Try
		
		Return _CD
		
	End Function
	
End Class
