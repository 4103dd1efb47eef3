' Collects 23 Int32 constants, one per help subject named by the constant. All 23 values are
' distinct, so no two names share a number, and a new entry needs a value not already listed.
Namespace reference
	Public Class ReferenceHelp

		Public Const hlpAdd_Buttons As Int32 = 1590
		Public Const hlpAdd_Check_Box As Int32 = 1696
		Public Const hlpEnter_Scripts As Int32 = 1767
		Public Const hlpAddCombobox As Int32 = 1694
		Public Const hlpLabel As Int32 = 1689
		Public Const hlpAdd_LabelText_Box As Int32 = 1748
		Public Const hlpLinkLabel As Int32 = 1740
		Public Const hlpAdd_Listview_to_related_items As Int32 = 1692
		Public Const hlpAddRelatedElement As Int32 = 1695
		Public Const hlpAdd_Rich_Text_Box As Int32 = 1691
		Public Const hlpAdd_Text_Box As Int32 = 1690
		Public Const hlpAdd_Data_Grid As Int32 = 1753
		Public Const hlpManageForms As Int32 = 1646
		Public Const hlpConfigurePrograms As Int32 = 1750
		Public Const hlpIntroduction As Int32 = 1000
		Public Const hlpLicensing As Int32 = 1668
		Public Const hlpContacting_us As Int32 = 1060
        Public Const hlpUserSettings As Int32 = 1160
        Public Const hlpCreating_a_form_definition As Int32 = 1686
		Public Const hlpEdit_form_definition As Int32 = 1470
		Public Const hlpEdit_control_definition As Int32 = 1480
		Public Const hlpDesignerSettings As Int32 = 1510
        Public Const hlpForm_Deployment As Int32 = 1520
    End Class
End Namespace
