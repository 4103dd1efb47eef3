' Offers the fixed choices Left, Centre and Right as a dropdown for a text property in a property
' grid.
Imports System.Design
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design


Namespace ControlProperties
Public Class TextHorizontalAlignConverter
    Inherits StringConverter

    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) _
    As Boolean
        Return True
    End Function 'GetStandardValuesSupported


    Public Overloads Overrides Function GetStandardValues(ByVal context _
                 As ITypeDescriptorContext) As StandardValuesCollection
        Dim values As String()
        ' GetStandardValuesExclusive is not overridden, so the base converter's False applies and
        ' other text may still be typed.
        values = {"Left", "Centre", "Right"}
        Return New StandardValuesCollection(values)
    End Function 'GetStandardValues
End Class
End Namespace
