Imports VelriNex.TaggedValueFunctions

''' <summary>
''' Adds a tagged value to an element, or sets it when the element already has one of that name.
''' </summary>
Friend Class frmAddTaggedValue
    Inherits FG_Dialog

    Friend tbName As New TextBox, tbValue As New TextBox
    Private myRepository As EA.Repository
    Private myElement As EA.Element

    Friend Sub New(ByVal pRepository As EA.Repository, ByVal pElement As EA.Element)
        MyBase.New("Add Tagged Value")
        myRepository = pRepository
        myElement = pElement
        AddField("Name", tbName)
        AddField("Value", tbValue)
        Done()
    End Sub

    Protected Overrides Function SaveItem() As Boolean
        If tbName.Text = "" Then Return False
        Return setElementTaggedValue(myRepository, myElement, tbName.Text, tbValue.Text)
    End Function
End Class
