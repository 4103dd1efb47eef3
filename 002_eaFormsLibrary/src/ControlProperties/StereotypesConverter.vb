' Offers a property grid dropdown of stereotypes parsed from a CSV string that must be set
' beforehand through setInfo.
Imports System.Design
Imports System.Collections
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design


Namespace ControlProperties
Public Class StereotypesConverter
    Inherits StringConverter

    ''' <summary>
    ''' This is shared by every use of the converter, so the list is whatever setInfo last stored;
    ''' until setInfo is called, it is Nothing.
    ''' </summary>
    Private Shared _CSV As String
    ''<summary>
    '' set stereotype list csv
    ''</summary>
    Public Shared Sub setInfo(ByVal pCSV As String)
        _CSV = pCSV
    End Sub

    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) _
    As Boolean
        Return True
    End Function

    Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) _
    As StandardValuesCollection

        Dim refLists As ArrayList = VelriNex.util.CSVArrayListConversion.convertComplexCSVtoArrayList(_CSV)

        ' When the conversion gives no list, Nothing is returned instead of a placeholder
        ' collection.
        If refLists IsNot Nothing Then
            Return New StandardValuesCollection(refLists)
        End If

        Return Nothing
    End Function

    Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) _
    As Boolean
        ' False lets a stereotype outside the list be typed in.
        Return False
    End Function
End Class
End Namespace
