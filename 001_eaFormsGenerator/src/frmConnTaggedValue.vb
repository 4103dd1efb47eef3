Imports VelriNex.TaggedValueFunctions

''' <summary>
''' Edits the value of one tagged value of a connector.
''' </summary>
Friend Class frmConnTaggedValue
    Inherits FG_Dialog

    ''' <summary>
    ''' The name box is read-only, so the dialog only changes the value of the tag it was opened on.
    ''' </summary>
    Friend tbName As New TextBox With {.ReadOnly = True}, tbValue As New TextBox With {.Multiline = True}
    Private myRepository As EA.Repository
    Private myConnector As EA.Connector

    Friend Sub New(ByVal pRepository As EA.Repository, ByVal pConnector As EA.Connector, ByVal pTag As EA.ConnectorTag)
        MyBase.New("Edit connector tag")
        myRepository = pRepository
        myConnector = pConnector
        AddField("Name", tbName)
        AddField("Value", tbValue, 60)
        Done()
        tbName.Text = pTag.Name
        ' The value is read again from the connector by tag name, not taken from pTag.
        tbValue.Text = getConnectorTaggedValueValue(pRepository, pConnector, pTag.Name)
    End Sub

    ''' <summary>
    ''' Returns whatever setConnectorTaggedValue reports, so False keeps the dialog open.
    ''' </summary>
    Protected Overrides Function SaveItem() As Boolean
        Return setConnectorTaggedValue(myRepository, myConnector, tbName.Text, tbValue.Text)
    End Function
End Class
