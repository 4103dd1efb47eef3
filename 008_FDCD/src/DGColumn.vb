''' <summary>
''' Serializable record of one grid column: name, data field, type text, combo-box values and
''' default, width, and a read-only flag that starts false.
''' </summary>
<Serializable()> Friend Class DGColumn

    Public Property ColumnName() As String
    Public Property DataField() As String
    Public columnType As String
    Public Property ComboBoxDatavalues() As String
    Public Property ComboBoxDefaultValue() As String
    Public Property width() As UInteger
    Public Property isReadOnly() As Boolean = False
End Class
