''' <summary>
''' Holder for one tag, with untyped (Object) properties for its name, type, description, unit,
''' values and default.
''' </summary>
Public Class TagItem
	Public Property tTagname
	Public Property tType
	Public Property tDescription
	Public Property tUnit
	Public Property tValues
	Public Property tDefault
End Class
