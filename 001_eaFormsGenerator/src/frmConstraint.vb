Imports VelriNex

''' <summary>
''' Edits a constraint (pre- or post-condition), or adds a new one of the given type to the element
''' when no constraint is given. The notes are edited as rich text.
''' </summary>
Friend Class frmConstraint
    Inherits FG_Dialog

    Friend tbName As New TextBox
    Friend RtbEditor As New FG_RichTextBox
    Private myType As String
    Private myConstraint As EA.Constraint
    Private myRepository As EA.Repository
    Private myElement As EA.Element

    Friend Sub New(ByVal pType As String, ByVal pRepository As EA.Repository, ByVal pElement As EA.Element, Optional ByVal pConstraint As EA.Constraint = Nothing)
        MyBase.New(pType)
        myType = pType
        myRepository = pRepository
        myElement = pElement
        myConstraint = pConstraint
        AddField("Name", tbName)
        AddField("Notes", RtbEditor, 120)
        Done()
    End Sub

    Protected Overrides Function SaveItem() As Boolean
        If tbName.Text = "" Then Return False
        If myConstraint Is Nothing Then myConstraint = myElement.Constraints.AddNew(tbName.Text, myType)
        myConstraint.Name = tbName.Text
        myConstraint.Notes = TypeConversions.convertRTF2EA(myRepository, RtbEditor.rtb.Rtf)
        myConstraint.Update()
        myElement.Constraints.Refresh()
        Return True
    End Function
End Class
