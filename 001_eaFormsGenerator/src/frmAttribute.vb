Imports VelriNex

''' <summary>
''' Edits an attribute of an element, or adds a new one to the element when no attribute is given.
''' </summary>
Friend Class frmAttribute
    Inherits FG_Dialog

    ''' <summary>
    ''' tbNotes is multiline and gets 100 pixels of height from AddField, so the notes have room for
    ''' several lines.
    ''' </summary>
    Friend tbName As New TextBox, tbType As New TextBox, tbNotes As New TextBox With {.Multiline = True}
    Private myAttribute As EA.Attribute
    Private myRepository As EA.Repository
    Private myElement As EA.Element

    Friend Sub New(ByVal pAttribute As EA.Attribute, ByVal pRepository As EA.Repository, ByVal pElement As EA.Element, ByVal pTitle As String)
        MyBase.New(pTitle)
        myAttribute = pAttribute
        myRepository = pRepository
        myElement = pElement
        AddField("Name", tbName)
        AddField("Type", tbType)
        AddField("Notes", tbNotes, 100)
        Done()
        ' With no attribute the fields stay empty, and SaveItem creates the attribute on the first
        ' Save.
        If pAttribute IsNot Nothing Then
            tbName.Text = pAttribute.Name
            tbType.Text = pAttribute.Type
            ' The stored notes are converted to plain text for the box; SaveItem turns them back
            ' with convertTX2EA.
            tbNotes.Text = TypeConversions.ConvertEA2TXT(pRepository, pAttribute.Notes)
        End If
    End Sub

    Protected Overrides Function SaveItem() As Boolean
        If tbName.Text = "" Then Return False
        ' The new attribute is kept in myAttribute, so a second Save after a failed one edits it
        ' instead of adding another.
        If myAttribute Is Nothing Then myAttribute = myElement.Attributes.AddNew(tbName.Text, tbType.Text)
        myAttribute.Name = tbName.Text
        myAttribute.Type = tbType.Text
        myAttribute.Notes = TypeConversions.convertTX2EA(myRepository, tbNotes.Text)
        myAttribute.Update()
        ' Refreshing the collection lets later reads of the element's attributes see the change.
        myElement.Attributes.Refresh()
        Return True
    End Function
End Class
