''' <summary>
''' Holds three options for a generated form: whether to use generic definitions, whether to show
''' tooltips, and the header text. They default to True, True and an empty string.
''' </summary>
Public Class FG_FormSettings
    Property UseGenericFormDefinitionsFlag As Boolean = True
    Property EnableToolTipsFlag As Boolean = True
    Property HeaderString As String = ""

    Friend Sub New(ByVal pUseGenericFormDefinitionsFlag As Boolean, ByVal pEnableTooltipsFlag As Boolean, ByVal pHeaderString As String)
        UseGenericFormDefinitionsFlag = pUseGenericFormDefinitionsFlag
        EnableToolTipsFlag = pEnableTooltipsFlag
        HeaderString = pHeaderString
    End Sub
End Class
