Imports EA
Imports VelriNex
Imports FDCD
Imports eaFormsLibrary
Imports PririLia
Imports System.Windows.Forms.Layout

Imports eaFormsGenerator.FG_Controller
Imports System.Drawing.Design


''' <summary>
''' This class remains outside of the FG_Controller namespace
''' </summary>
''' <remarks></remarks>
Class FormInfo

    Public Property _Item As I_EAFormItem
    Public Property _Form As FG_Form
    Public Property _Handle As IntPtr

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="pItem"></param>
    ''' <param name="pHandle"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef pItem As I_EAFormItem, pHandle As IntPtr, pForm As FG_Form)
        Me._Item = pItem
        Me._Handle = pHandle
        Me._Form = pForm
    End Sub

    Private Declare Function BringWindowToTop Lib "user32" (ByVal hwnd As IntPtr) As Boolean

    ''' <summary>
    ''' Try to find the given item on an existing form, if so brings it to top
    ''' </summary>
    ''' <param name="pItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getForm(ByRef pItem As I_EAFormItem) As Boolean
        Try
            For Each tItem As FormInfo In ActiveForms
                ' A match needs both the item type and the ID to agree, so items of different
                ' types with the same ID keep separate forms.
                If pItem.EAFType = tItem._Item.EAFType And pItem.ID = tItem._Item.ID Then
                    Dim tHandle As IntPtr = tItem._Handle
                    tItem._Form.FG_FormPanel.RefreshPanel(False)
                    BringWindowToTop(tHandle)
                    Return True
                End If
            Next
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        ' False both when no form shows the item and when the search threw, so the caller may
        ' then open a new form.
        Return False
    End Function

    Private Shared _localObject As Object
    ''' <summary>
    ''' Remove this form from the list of open forms
    ''' </summary>
    ''' <param name="pSender"></param>
    ''' <remarks></remarks>
    Public Shared Sub removeForm(pSender As Object)
        Try
            _localObject = pSender
            ' A sender that is not an FG_Form ends in the cast handler below, leaving the list
            ' unchanged.
            Dim tSender As FG_Form = pSender  ' cast the sender
            ' Walk backwards so RemoveAt does not shift the next entry past the loop; every
            ' entry sharing this window handle is removed, not just the first.
            For n As Integer = ActiveForms.Count - 1 To 0 Step -1
                Dim tItem As FormInfo = ActiveForms(n)
                If tItem._Handle = tSender.Handle Then
                    ActiveForms.RemoveAt(n)
                End If
            Next
        Catch ex As InvalidCastException
            VELVIVANLogForm.reportException("Form cast issue when removing form " & ex.ToString, "")
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

End Class
