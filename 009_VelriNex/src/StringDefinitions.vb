Module StringDefinitions

    Friend Const cComma As String = ","

    '' Font used in the EA diagrams to give uniformity
    ' Currently hard coded as Arial
    Friend Const cEADefaultFont As String = "font=ARIAL;fontsz=240;bold=0;italic=0;ul=0;charset=0;pitch=0;"

    '' String for double quote
    Friend Const cDoubleQuote As String = """"

End Module
