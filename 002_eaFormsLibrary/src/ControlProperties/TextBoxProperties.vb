Imports System.Design
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design


Namespace ControlProperties
''' <summary>
''' Offers the nine ContentAlignment names. TextAlign properties store the chosen name, for example
''' "MiddleLeft".
''' </summary>
Public Class ContentAlignConverter
    Inherits StringConverter

    ''' <summary>
    ''' Returning True makes the property grid show a drop-down built from GetStandardValues.
    ''' GetStandardValuesExclusive is not overridden, and it defaults to False, so typed text
    ''' outside the list is still accepted.
    ''' </summary>
    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) _
    As Boolean
        Return True
    End Function 'GetStandardValuesSupported


    Public Overloads Overrides Function GetStandardValues(ByVal context _
                 As ITypeDescriptorContext) As StandardValuesCollection
        Dim values As String()
        ' Calling ToString on a ContentAlignment member yields its name, for example
        ' ContentAlignment.MiddleLeft gives "MiddleLeft". The list runs bottom, middle, top, each
        ' row as center, left, right.
        values = {ContentAlignment.BottomCenter.ToString, ContentAlignment.BottomLeft.ToString,
                  ContentAlignment.BottomRight.ToString,
                  ContentAlignment.MiddleCenter.ToString, ContentAlignment.MiddleLeft.ToString,
                  ContentAlignment.MiddleRight.ToString,
                  ContentAlignment.TopCenter.ToString, ContentAlignment.TopLeft.ToString,
                  ContentAlignment.TopRight.ToString}

        Return New StandardValuesCollection(values)
    End Function
End Class

''<summary>
'' Options for the borders - we're using only 3 of these choices
''</summary>
Public Class BorderStyleConverter
    Inherits StringConverter

    ''' <summary>
    ''' Same drop-down behaviour as ContentAlignConverter: True enables the list, and free text is
    ''' not blocked.
    ''' </summary>
    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) _
    As Boolean
        Return True
    End Function 'GetStandardValuesSupported


    Public Overloads Overrides Function GetStandardValues(ByVal context _
                 As ITypeDescriptorContext) As StandardValuesCollection
        Dim values As String()
        ' These names match System.Windows.Forms.BorderStyle members.
        values = {"None", "FixedSingle", "Fixed3D"}

        ' The values are plain strings, so a stored choice such as "Fixed3D" maps back to a
        ' BorderStyle member by its name.
        Return New StandardValuesCollection(values)
    End Function
End Class
End Namespace
