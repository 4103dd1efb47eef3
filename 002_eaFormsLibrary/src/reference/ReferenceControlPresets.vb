' Holds layout defaults for form controls: minimum sizes by control kind, text alignment names,
' and default colours and font. The minimum width and height pairs are LV 150 by 100, RE 100 by
' 60, DG 400 by 150 and General 20 by 20.
Imports System.Drawing
Imports eaFormslibrary.reference.ReferenceControlTypes

Namespace reference
    Public Class ReferenceControlPresets
        Public Const LVMinWidth = 150
        Public Const LVMinHeight = 100

        Public Const REMinWidth = 100
        Public Const REMinHeight = 60

        Public Const DGMinWidth = 400
        Public Const DGMinHeight = 150

        Public Const GeneralMinWidth = 20
        Public Const GeneralMinHeight = 20

        ''' <summary>
        ''' Left, Right and Centre are capitalised while the nine position names are lowercase, so a
        ''' case-sensitive comparison must use the exact text.
        ''' </summary>
        Public Const cTAlignCenter As String = "Centre"
        Public Const cTAlignLeft As String = "Left"
        Public Const cTAlignRight As String = "Right"
        Public Const ctalignbottomcenter As String = "bottomcenter"
        Public Const ctalignbottomleft As String = "bottomleft"
        Public Const ctalignbottomright As String = "bottomright"
        Public Const ctalignmiddlecenter As String = "middlecenter"
        Public Const ctalignmiddleleft As String = "middleleft"
        Public Const ctalignmiddleright As String = "middleright"
        Public Const ctaligntopcenter As String = "topcenter"
        Public Const ctaligntopleft As String = "topleft"
        Public Const ctaligntopright As String = "topright"

        Public Const cIDWidth = 0
        Public Shared ReadOnly eaForms_DefaultFormBackColor As Color = Color.White
        Public Shared ReadOnly eaForms_DefaultFormForeColor As Color = Color.Black
        Public Shared ReadOnly eaForms_DefaultControlBackColor As Color = Color.WhiteSmoke
        Public Shared ReadOnly eaForms_DefaultControlForeColor As Color = Color.Black
        ''' <summary>
        ''' Unlike the colours, the default font is not ReadOnly, so assigning a new value changes
        ''' it for every later reader in the process.
        ''' </summary>
        Public Shared eaForms_DefaultFont As Font = New Font("Arial", 8.25F, FontStyle.Regular)

    End Class
End Namespace
