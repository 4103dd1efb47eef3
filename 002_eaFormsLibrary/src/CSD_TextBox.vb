' Lets a text box's Value be edited in a property grid, with choices supplied by the listOfFields
' type converter. The constructor loads Value from the ControlDefinition and save writes it back.
Imports System.ComponentModel

Friend Class CSD_TextBox
	Inherits CSD
	Implements I_CSD

	<Description("Display text"), Category("Data")> Public Property Text() As String
	Private _FD As FormDefinition

	<Category("Data"), TypeConverter(GetType(listOfFields))> Public Property Value() As String

	Public Sub New(ByVal pCd As ControlDefinition, ByVal pFD As FormDefinition)
		MyBase.New(pCd)
		Text = "NOTSET"
        Value = "VALUE"
        _FD = pFD


			Value = pCd.Value
		
	End Sub

	Public Overrides Function save() As ControlDefinition Implements I_CSD.save
		Try
			' Text is a placeholder that is never loaded, so only Value is written back.
			_CD = MyBase.save
			If Not _CD Is Nothing Then
				_CD.Value = Value
			End If
		Catch ex As Exception
			' Errors are logged and the current _CD is returned anyway.
			PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
		End Try
		Return _CD
	End Function
End Class
