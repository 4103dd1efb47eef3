''' <summary>
''' Picks a date, starting from the given value when it reads as a date. currentDate holds the
''' date as yyyy-MM-dd: the chosen one after Save, the given one (or Nothing) after Cancel.
''' </summary>
Friend Class frmDate
    Inherits FG_Dialog

    Friend currentDate As String = Nothing
    Private dtpDate As New DateTimePicker

    Friend Sub New(ByVal pDate As Object)
        MyBase.New("Enter date")
        AddField("Date", dtpDate)
        Done()
        If IsDate(pDate) Then
            dtpDate.Value = CDate(pDate)
            currentDate = dtpDate.Value.ToString("yyyy-MM-dd")
        End If
    End Sub

    Protected Overrides Function SaveItem() As Boolean
        currentDate = dtpDate.Value.ToString("yyyy-MM-dd")
        Return True
    End Function
End Class
