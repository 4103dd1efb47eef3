' Extends the shared control settings with combo box fields. The constructor lets CSD copy the
' common settings, then copies the combo-specific ones from the same definition and keeps the form
' definition. save runs the base save first, which returns the definition or Nothing. Only then
' does it write the combo fields, so both sets end up in one ControlDefinition.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports VelriNex
Imports PririLia

Friend Class CSD_ComboBox
    Inherits CSD
    Implements I_CSD

    ' ComboBox Settings
    <Category("ComboBox"), Description("Data source for list in combobox")> _
    Public Property ComboListSource As String = ""
    <Category("ComboBox"), Description("Flag to indicate if the list should be sorted")> _
    Public Property ComboListSorted As Boolean = True
    <Category("Data"), TypeConverter(GetType(listOfComboItems)), Description("Default selection - from combo list source")> _
    Public Property DefaultValue As String = "Default Value"
    <Category("Attributes"), Description("Size control to fit text")> _
    Public Property Autosize As Boolean = False
    <Category("Attributes"), Description("Flag to indicate that changes should be saved to EA database when a change is made - this change cannot be undone using cancel")> _
    Public Property SaveOnChange As Boolean = False
    <Category("Data"), Description("Current selection")> _
    Public Property Value As String = "VALUE"


    Private _FD As FormDefinition

    Public Sub New(ByVal pCd As ControlDefinition, ByVal pFD As FormDefinition)
        ' This call must come first. Unlike CSD's constructor, the assignments below have no Try,
        ' so an exception raised while reading pCd here reaches the caller.
        MyBase.New(pCd)
        Me.ComboListSource = pCd.ComboListSource
        Me.ComboListSorted = pCd.ComboListSorted
        Me.DefaultValue = pCd.DefaultValue
        Me.Autosize = pCd.Autosize
        Me.SaveOnChange = pCd.SaveOnChange
        Me.Value = pCd.Value
        _FD = pFD
    End Sub


    Public Overrides Function save() As ControlDefinition Implements I_CSD.save
        ' Save the settings in the control definition object
        Try
            ' Taking _CD from the base result keeps the Nothing check below in step with what the
            ' base save did.
            _CD = MyBase.save()
            If _CD Is Nothing Then
                ' CD did not exist (form open in view mode) - no need to save anything
            Else
                ' Now save all of the settings
                _CD.ComboListSource = Me.ComboListSource
                _CD.ComboListSorted = Me.ComboListSorted
                _CD.DefaultValue = Me.DefaultValue
                _CD.Autosize = Me.Autosize
                _CD.SaveOnChange = Me.SaveOnChange
                _CD.Value = Me.Value
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return _CD
    End Function

End Class
