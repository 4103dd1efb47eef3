' Links a repository item to its open FG_Form and that form's window handle, and these records are
' kept in FG_Controller.ActiveForms. getForm finds an existing record by item type and ID, then
' refreshes and raises that window instead of letting a second form be opened. removeForm deletes
' records by window handle when a form closes.
Imports System.Runtime.InteropServices
Imports EA

Friend Class FG_FormInfo
    Property _Item As eaFormsLibrary.I_EAFormItem
    Property _Form As eaFormsGenerator.FG_Form
    ''' <summary>
    ''' The window handle is the key that removeForm matches on and the window that getForm raises.
    ''' </summary>
    Property _Handle As IntPtr
    Private Shared _localObject As Object

    Sub New(ByRef pItem As eaFormsLibrary.I_EAFormItem, ByVal pHandle As IntPtr, ByVal pForm As FG_Form)
        _Item = pItem
        _Handle = pHandle
        _Form = pForm
    End Sub

    ''' <summary>
    ''' This is a Win32 call from user32, and its return value is ignored.
    ''' </summary>
    Private Declare Function BringWindowToTop Lib "user32" _
(ByVal hwnd As IntPtr) As Boolean

    '*****************************************************************************
    ''' <summary>
    ''' Tests whether a form exists for the passed item - if it does then activate it
    ''' </summary>
    ''' <param name="pItem"></param>
    ''' <returns>false if no form</returns>
    ''' <remarks></remarks>
    '*****************************************************************************
    Public Shared Function getForm(ByRef pItem As eaFormsLibrary.I_EAFormItem) As Boolean
        Try
            For Each lFormInfo As FG_FormInfo In eaFormsGenerator.FG_Controller.ActiveForms
                ' Both type and ID must match, so two items with the same ID but different types
                ' count as separate forms.
                If pItem.EAFType = lFormInfo._Item.EAFType And pItem.ID = lFormInfo._Item.ID Then
                    Dim lHandle As IntPtr = lFormInfo._Handle

                    ' The panel is refreshed before the window is raised, and only the first
                    ' matching record is used.
                    lFormInfo._Form.FG_FormPanel.RefreshPanel(False)
                    BringWindowToTop(lHandle)
                    Return True
                End If
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        ' The function also returns False when the search throws.
        Return False
    End Function
    '*****************************************************************************
    ''' <summary>
    ''' remove form from the array (note, the form itself should already be closed and disposed
    ''' </summary>
    ''' <param name="pSender"></param>
    ''' <remarks></remarks>
    '*****************************************************************************
    Public Shared Sub removeForm(ByVal pSender As Object)
        Try
            _localObject = pSender
            Dim lTargetForm As FG_Form = CType(pSender, FG_Form)
            ' The loop runs backwards so that RemoveAt does not shift entries that have not been
            ' visited yet. Every record with the handle is removed, not only the first.
            For lCount As Integer = FG_Controller.ActiveForms.Count - 1 To 0 Step -1
                Dim lFormInfo As FG_FormInfo = CType(FG_Controller.ActiveForms.Item(lCount), FG_FormInfo)
                If lFormInfo._Handle = lTargetForm.Handle Then FG_Controller.ActiveForms.RemoveAt(lCount)
            Next
        Catch ex1 As InvalidCastException
            PririLia.VELVIVANLogForm.reportException("Form cast issue when removing form " & ex1.ToString, "")
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
End Class
