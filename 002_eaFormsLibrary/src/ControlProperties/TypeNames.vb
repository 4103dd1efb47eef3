Namespace ControlProperties
    ''' <summary>
    ''' Holds assembly-qualified type names for Editor attributes. The DisplayText properties repeat
    ''' these same strings inline.
    ''' </summary>
    Public MustInherit Class TypeNames


        ''<summary>
        '' Base type for property value editors.
        ''</summary>
        Public Const UITypeEditor As String = "System.Drawing.Design.UITypeEditor, " & _
          "System.Drawing, Version=2.0.0.0, Culture=neutral, " & _
          "PublicKeyToken=b03f5f7f11d50a3a"

        '<summary>
        '' Value editor for multiline String properties.
        ''</summary>
        Public Const MultilineEditor As String = "System.ComponentModel.Design." & _
          "MultilineStringEditor, System.Design, Version=2.0.0.0, " & _
          "Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"

    End Class 'TypeNames

    ''<summary>
    '' Allow user to select a package from the repository - substitute a picker
    '' for .net intenal ones which don't understand EA requirements
    ''</summary>
    Friend Class PackagePicker
        Inherits System.Drawing.Design.UITypeEditor

        ''<summary>
        '' Display a modal dialog for this editor.
        ''</summary>
        Public Overrides Function GetEditStyle(ByVal context As ComponentModel.ITypeDescriptorContext) _
                                          As System.Drawing.Design.UITypeEditorEditStyle
            ' Modal: the grid shows an ellipsis button, and EditValue opens the picker.
            Return Drawing.Design.UITypeEditorEditStyle.Modal

        End Function
        '' GetEditStyle

        ''<summary>
        '' Let the user pick a package from the repository
        ''</summary>
        Public Overrides Function EditValue(ByVal context As ComponentModel.ITypeDescriptorContext,
                                                                   ByVal provider As IServiceProvider,
                                                                   ByVal value As Object) As Object

            ' Only element forms get a picker; every other form type returns Nothing.
            If EFCP.eaf_FD.EAFormType = VelriNex.velvivanObject.velvivanObjectType.element Then
                ' A result of 0 is treated as no valid package, as when a root node is chosen.
                Dim pickedPackageID As Integer = EFCP.eaf_Repository.InvokeConstructPicker("IncludedTypes=Package")
                If pickedPackageID = 0 Then
                    ' Retries until the picker returns a positive ID or the user answers No.
                    While pickedPackageID = 0 And
                        MsgBox("Please select a valid package - you cannot select a root node " &
                               "- do you want to try again", MsgBoxStyle.YesNo) = MsgBoxResult.Yes
                        pickedPackageID = EFCP.eaf_Repository.InvokeConstructPicker("IncludedTypes=Package")
                        If pickedPackageID > 0 Then Exit While
                    End While
                End If
                ' Returns Nothing when the user gives up without a valid package.
                If pickedPackageID = 0 Then Return Nothing
                Dim pickedPackageElement As EA.Element = EFCP.eaf_Repository.GetElementByID(pickedPackageID)
                Dim pickedPackageGUID As String = pickedPackageElement.ElementGUID
                If VelriNex.velvivanObject.velvivanElement.isValidElementGUID(EFCP.eaf_Repository, pickedPackageGUID) Then
                    Return pickedPackageGUID
                End If
            End If
            Return Nothing
        End Function
        '' EditValue
    End Class
End Namespace
