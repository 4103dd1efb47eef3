Imports System.Windows.Forms.Design
Imports System
Imports EA

Namespace ControlProperties
Public Class EA_Properties_Support
    ''<summary>
    '' Return the returned value from the defined list using CSV format
    ''</summary>
    Public Shared Function getCSV(ByVal pReferenceList As String) As String
        Dim refValues As String = "TEST STRING"

        ' Both branches make the same lookup and differ only in the final Boolean, which is True
        ' when isTaggedValue accepts pReferenceList; the MDG value fills two arguments in each
        ' call.
        If VelriNex.velvivanObject.velvivanTaggedValues.isTaggedValue(pReferenceList) Then
            refValues = eaFormslibrary.reference.ReferenceComboBox.getEAItemComboboxReferenceListData(EFCP.eaf_FD.EAFormType, EFCP.eaf_Repository, pReferenceList, EFCP.eaf_FD.MDG, EFCP.eaf_FD.MDG, EFCP.eaf_FD.FormEAItemType, True)

        Else
            refValues = eaFormslibrary.reference.ReferenceComboBox.getEAItemComboboxReferenceListData(EFCP.eaf_FD.EAFormType, EFCP.eaf_Repository, pReferenceList, EFCP.eaf_FD.MDG, EFCP.eaf_FD.MDG, EFCP.eaf_FD.FormEAItemType, False)
        End If

        ' Whatever the lookup returned comes back as is, so the initial "TEST STRING" value only
        ' survives if neither branch assigns, which the If/Else rules out.
        Return refValues
    End Function

End Class
End Namespace
