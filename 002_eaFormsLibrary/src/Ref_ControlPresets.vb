' Shared defaults for generated forms and their controls: colours as six-digit hex text, minimum
' sizes for the LV, RE and DG control kinds, a default font and the text tokens used for alignment
' choices. colorBackColor and colorForeColor are computed once, through setControlColor, from the
' hex defaults when the module is first used.
Imports VelriNex.ColourConversions

Module Ref_ControlPresets

    Friend Const IconFileResource As String = "eaFormGenerator.EX.ico"
    ''' <summary>
    ''' Hex text in red, green, blue order, e.g. FFFFFF is all three channels at 255 and 000000 is
    ''' all at 0.
    ''' </summary>
    Friend Const eaForms_DefaultFormBackColor As String = "FFFFFF" ' white
    Friend Const eaForms_DefaultFormForeColor As String = "000000" ' black
    Friend Const eaForms_FormBorderColor As String = "808080"
    Friend Const eaForms_DefaultControlBackColor As String = "F5F5F5" ' whitesmoke
    Friend Const eaForms_DefaultControlForeColor As String = "000000" ' black
    Friend Const eaForms_DefaultControlBorderColor As String = "0000FF" ' blue
    Friend Const eaForms_BorderHighlightColor As String = "ADD8E6" ' lightblue
    Friend Const eaForms_FontExample As String = "Example of font 123"

    Friend Const LVMinWidth As Integer = 150
    Friend Const LVMinHeight As Integer = 100
    Friend Const REMinWidth As Integer = 100
    Friend Const REMinHeight As Integer = 60
    Friend Const DGMinWidth As Integer = 400
    Friend Const DGMinHeight As Integer = 150

    Friend colorBackColor As System.Drawing.Color = setControlColor(eaForms_DefaultControlBackColor)
    Friend colorForeColor As System.Drawing.Color = setControlColor(eaForms_DefaultControlForeColor) ' black
    ''' <summary>
    ''' Regular Or Regular is still just Regular, so this is plain 8.25 point Arial; one Font
    ''' instance is shared by the whole module.
    ''' </summary>
    Friend eaForms_DefaultFont As New System.Drawing.Font("Arial", 8.25, System.Drawing.FontStyle.Regular Or System.Drawing.FontStyle.Regular)

    ''' <summary>
    ''' These three mixed-case names differ from the nine lower-case compound names below; any
    ''' comparison against them must match the exact text, including the spelling Centre.
    ''' </summary>
    Friend Const cTAlignCenter As String = "Centre"
    Friend Const cTAlignLeft As String = "Left"
    Friend Const cTAlignRight As String = "Right"

    Friend Const ctalignbottomcenter As String = "bottomcenter"
    Friend Const ctalignbottomleft As String = "bottomleft"
    Friend Const ctalignbottomright As String = "bottomright"
    Friend Const ctalignmiddlecenter As String = "middlecenter"
    Friend Const ctalignmiddleleft As String = "middleleft"
    Friend Const ctalignmiddleright As String = "middleright"
    Friend Const ctaligntopcenter As String = "topcenter"
    Friend Const ctaligntopleft As String = "topleft"
    Friend Const ctaligntopright As String = "topright"

    Friend Const cIDWidth As Integer = 0
End Module
