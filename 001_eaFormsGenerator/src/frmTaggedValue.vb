Imports VelriNex.TaggedValueFunctions

''' <summary>
''' Edits the value of one tagged value of an element.
''' </summary>
Friend Class frmTaggedValue
    Inherits FG_Dialog

    ''' <summary>
    ''' The name is read-only, so only the value of the tag the dialog was opened on can change.
    ''' </summary>
    Friend tbName As New TextBox With {.ReadOnly = True}, tbValue As New TextBox With {.Multiline = True}
    Private myRepository As EA.Repository
    Private myElement As EA.Element

    Friend Sub New(ByVal pRepository As EA.Repository, ByVal pElement As EA.Element, ByVal pTaggedValue As EA.TaggedValue)
        MyBase.New("Edit Tagged Value")
        myRepository = pRepository
        myElement = pElement
        AddField("Name", tbName)
        AddField("Value", tbValue, 60)
        Done()
        tbName.Text = pTaggedValue.Name
        ' The current value is read from the element by tag name rather than taken from
        ' pTaggedValue.
        tbValue.Text = getElementTaggedValueValue(pRepository, pElement, pTaggedValue.Name)
    End Sub

    ''' <summary>
    ''' Returns whatever setElementTaggedValue reports, so False keeps the dialog open.
    ''' </summary>
    Protected Overrides Function SaveItem() As Boolean
        Return setElementTaggedValue(myRepository, myElement, tbName.Text, tbValue.Text)
    End Function
End Class
