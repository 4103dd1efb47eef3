' Supplies a property grid dropdown with the list view content sources that match the current
' form's type and item type.
Imports System.Design
Imports System.Collections
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design


Namespace ControlProperties
''<summary>
'' Possible list view options to be used as a converter
''</summary>
Public Class ListViewOptionsConverter
    Inherits StringConverter
    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
        Dim refLists As ArrayList = eaFormslibrary.reference.ReferenceListView.getContentSources(EFCP.eaf_FD.EAFormType, EFCP.eaf_FD.FormEAItemType)
        ' The list is fetched again each time the values are requested, so it follows whichever
        ' form definition EFCP.eaf_FD holds at that moment.
        Return New StandardValuesCollection(eaFormslibrary.reference.ReferenceListView.getContentSources(EFCP.eaf_FD.EAFormType, EFCP.eaf_FD.FormEAItemType))
    End Function

    ''' <summary>
    ''' False lets the user type a source that is not in the list.
    ''' </summary>
    Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        Return False
    End Function

End Class
End Namespace
