' Gives each kind of form control a fixed numeric code and turns a code into its display name.
' ControlTypeAsString is shared, so callers need no instance. The empty constructor lets the
' serializable class be created without arguments.
Namespace ControlProperties
<Serializable()> _
Public Class ControlProperties

    Public Sub New()

    End Sub

    Public Shared Function ControlTypeAsString(ByVal pID As ControlTypes) As String
        Select Case pID
            Case ControlTypes.Base
                Return "Base"
            Case ControlTypes.Button
                Return "Button"
            Case ControlTypes.CheckBox
                Return "CheckBox"
            Case ControlTypes.ComboBox
                Return "ComboBox"
            Case ControlTypes.DataGridView
                Return "DataGridView"
            Case ControlTypes.Label
                Return "Label"
            Case ControlTypes.LinkLabel
                Return "LinkLabel"
            Case ControlTypes.ListView
                Return "ListView"
            Case ControlTypes.RelatedElement
                Return "RelatedElement"
            Case ControlTypes.TextBox
                Return "TextBox"
            Case ControlTypes.RichTextBox
                Return "RichTextBox"
            ' Any integer cast to ControlTypes outside 0 to 10 lands here instead of throwing.
            Case Else
                Return "UnknownControlType"
        End Select
    End Function

    ''' <summary>
    ''' Codes run from 0 to 10 without gaps. A member added here has no name until a matching Case
    ''' is added above; until then it falls back to UnknownControlType.
    ''' </summary>
    Public Enum ControlTypes
        Base = 0
        Button = 1
        CheckBox = 2
        ComboBox = 3
        DataGridView = 4
        Label = 5
        LinkLabel = 6
        ListView = 7
        RelatedElement = 8
        TextBox = 9
        RichTextBox = 10
    End Enum

End Class
End Namespace
