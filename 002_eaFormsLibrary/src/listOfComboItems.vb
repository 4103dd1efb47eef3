''' <summary>
''' Supplies property-grid dropdown choices by converting the shared ComboListSources to a string
''' and passing it to ExtractListOfStereotypesFromString. ComboListSources must be assigned before
''' the grid asks for values, and typed values outside the list stay allowed.
''' </summary>
Friend Class listOfComboItems
	Inherits System.ComponentModel.StringConverter
	Public Shared ComboListSources As Object
	
	Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
		
		Return True
	End Function
	
	Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
		
		Dim objResult As System.Collections.ArrayList
		
		objResult = VelriNex.TypeConversions.ExtractListOfStereotypesFromString(CStr(ComboListSources))
		
		Return New System.ComponentModel.TypeConverter.StandardValuesCollection(objResult)
		
	End Function
End Class
