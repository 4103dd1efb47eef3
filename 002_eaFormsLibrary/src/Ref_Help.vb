''' <summary>
''' Fixed integer identifiers, each named for a dialog or topic of the forms tool. Blank lines group
''' them into control, management, general, form definition and designer entries.
''' </summary>
Module Ref_Help
    Friend Const hlpAdd_Buttons As Integer = 1590
    Friend Const hlpAdd_Check_Box As Integer = 1696
    Friend Const hlpEnter_Scripts As Integer = 1767
    Friend Const hlpAddCombobox As Integer = 1694
    Friend Const hlpLabel As Integer = 1689
    Friend Const hlpAdd_LabelText_Box As Integer = 1748
    Friend Const hlpLinkLabel As Integer = 1740
    Friend Const hlpAdd_Listview_to_related_items As Integer = 1692
    Friend Const hlpAddRelatedElement As Integer = 1695
    Friend Const hlpAdd_Rich_Text_Box As Integer = 1691
    Friend Const hlpAdd_Text_Box As Integer = 1690
    Friend Const hlpAdd_Data_Grid As Integer = 1753

    Friend Const hlpManageForms As Integer = 1646
    Friend Const hlpConfigurePrograms As Integer = 1750

    ''' <summary>
    ''' Values are not in ascending order within a group, so no range check or loop over them should
    ''' assume a sequence.
    ''' </summary>
    Friend Const hlpIntroduction As Integer = 1000
    Friend Const hlpLicensing As Integer = 1668
    Friend Const hlpContacting_us As Integer = 1060
    Friend Const hlpSettingLicenceInformation As Integer = 1680
    Friend Const hlpUserSettings As Integer = 1160

    Friend Const hlpCreating_a_form_definition As Integer = 1686
    Friend Const hlpEdit_form_definition As Integer = 1470
    Friend Const hlpEdit_control_definition As Integer = 1480

    Friend Const hlpDesignerSettings As Integer = 1510
    Friend Const hlpForm_Deployment As Integer = 1520
End Module
