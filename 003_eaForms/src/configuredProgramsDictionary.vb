''' <summary>
''' The programs that open a file by its extension ("*" for any extension with no entry of its own),
''' kept in My.Settings.configuredProgramsDictionary as one "extension|program" line per entry.
''' </summary>
Friend Class configuredProgramsDictionary
    Inherits Dictionary(Of String, String)

    Friend Sub Load(ByVal pSaved As String)
        Clear()
        For Each line As String In If(pSaved, "").Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim parts() As String = line.Split("|"c)
            If parts.Length = 2 AndAlso parts(0) <> "" Then Me(parts(0)) = parts(1)
        Next
    End Sub

    Public Overrides Function ToString() As String
        Return String.Join(vbLf, Me.Select(Function(entry) entry.Key & "|" & entry.Value))
    End Function
End Class
