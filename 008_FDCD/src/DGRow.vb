''' <summary>
''' Summary of DGRow.
''' </summary>
<Serializable()> Friend Class DGRow
    ''' <summary>
    ''' Same members as the first five of DGColumn, without width or the read-only flag.
    ''' </summary>
    Public Property ColumnName() As String
    Public Property DataField() As String
    Public columnType As String
    Public Property ComboBoxDatavalues() As String
    Public Property ComboBoxDefaultValue() As String

End Class
