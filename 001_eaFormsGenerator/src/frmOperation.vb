Imports VelriNex

''' <summary>
''' Edits an operation of an element, or adds a new one to the element when no operation is given.
''' </summary>
Friend Class frmOperation
    Inherits FG_Dialog

    Friend tbName As New TextBox, tbNotes As New TextBox With {.Multiline = True}
    Private myMethod As EA.Method
    Private myRepository As EA.Repository
    Private myElement As EA.Element

    Friend Sub New(ByVal pMethod As EA.Method, ByVal pRepository As EA.Repository, ByVal pElement As EA.Element, ByVal pTitle As String)
        MyBase.New(pTitle)
        myMethod = pMethod
        myRepository = pRepository
        myElement = pElement
        AddField("Name", tbName)
        AddField("Notes", tbNotes, 100)
        Done()
        ' With no operation the fields stay empty, and SaveItem adds the operation on the first
        ' Save.
        If pMethod IsNot Nothing Then
            tbName.Text = pMethod.Name
            ' The notes are shown as plain text and converted back with convertTX2EA on save.
            tbNotes.Text = TypeConversions.ConvertEA2TXT(pRepository, pMethod.Notes)
        End If
    End Sub

    Protected Overrides Function SaveItem() As Boolean
        If tbName.Text = "" Then Return False
        ' The second argument is empty because the dialog has no type field. Keeping the new
        ' method in myMethod means a repeated Save edits it instead of adding again.
        If myMethod Is Nothing Then myMethod = myElement.Methods.AddNew(tbName.Text, "")
        myMethod.Name = tbName.Text
        myMethod.Notes = TypeConversions.convertTX2EA(myRepository, tbNotes.Text)
        myMethod.Update()
        ' Refreshing the collection lets later reads of the element's methods see the change.
        myElement.Methods.Refresh()
        Return True
    End Function
End Class
