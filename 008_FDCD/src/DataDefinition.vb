''' <summary>
''' CLASS DGDefinition
''' 
''' This class contains the definition for a grid
''' </summary>
<Serializable()> Friend Class DGDefinition
    Public Name As String
    ''' <summary>
    ''' Starts as an empty string, while Name and font start as Nothing.
    ''' </summary>
    Public SortColumn As String = ""
    Public font As String
    ''' <summary>
    ''' Every element of either list must be a type that ArraylistBinder admits, or reading the
    ''' stored text back fails.
    ''' </summary>
    Public triplets As ArrayList
    Public columns As ArrayList

    ''' <summary>
    ''' Leaves both lists Nothing until DeSerialise or a caller fills them.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Keeps references to the caller's lists, and the list passed as pRows becomes columns.
    ''' </summary>
    Sub New(ByVal pName As String, ByVal pSortColumn As String, _
            ByVal pTriplets As ArrayList, _
            ByVal pRows As ArrayList)

        Name = pName
        SortColumn = pSortColumn
        triplets = pTriplets
        columns = pRows
    End Sub

    ''' <summary>
    ''' Encodes in two layers: each list is binary-serialised and Base64-encoded into a string field
    ''' of DGDefinitionAsStrings, that wrapper is written as XML, and the XML's UTF-8 bytes are
    ''' Base64-encoded again; DeSerialise undoes these steps in reverse.
    ''' </summary>
    Function Serialise() As String
        Dim retval As String = ""

        Try
            Dim tripletString As String = SerialiseArraylist(triplets)
            Dim rowsString As String = SerialiseArraylist(columns)

            Dim m As New DGDefinitionAsStrings
            m.Name = Name
            m.SortColumn = SortColumn
            m.Font = font
            m.triplets = tripletString
            m.rows = rowsString
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(DGDefinitionAsStrings))
            Dim writer As New System.IO.StringWriter
            xs.Serialize(writer, m)
            Dim serialisedString As String = writer.ToString
            writer.Close()

            Dim toEncodeAsBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(serialisedString)
            Return Convert.ToBase64String(toEncodeAsBytes)
        Catch ex As Exception
            ' After logging, control falls through and the empty retval is returned.
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Writes its results into this instance's fields; the input must be text made by Serialise, or
    ''' the Base64 or XML step throws and is logged.
    ''' </summary>
    Public Function DeSerialise(ByVal pEncodedText As String) As DGDefinition
        Dim m As New DGDefinitionAsStrings
        Dim d As New DGDefinition

        Try
            Dim triplesDecoded As New ArrayList
            Dim columnsDecoded As New ArrayList
            Dim encodedAsBytes() As Byte = Convert.FromBase64String(pEncodedText)
            Dim serialisedDefinition As String = System.Text.Encoding.UTF8.GetString(encodedAsBytes)
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(DGDefinitionAsStrings))
            Dim reader As New System.IO.StringReader(serialisedDefinition)

            m = ((xs.Deserialize(reader))) 'this cast required as result is an object
            reader.Close()
            Name = m.Name
            SortColumn = m.SortColumn
            font = m.Font
            ' A list that fails to decode comes back as Nothing, and the other fields still load.
            triplets = DeserialiseArraylist(m.triplets)
            columns = DeserialiseArraylist(m.rows)

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns an empty string when serialisation throws, for example on an element type not marked
    ''' Serializable.
    ''' </summary>
    Private Function SerialiseArraylist(ByVal arraylst As ArrayList) As String

        Try
            Dim b As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            Dim m As New System.IO.MemoryStream

            b.Serialize(m, arraylst)
            Dim toEncodeAsBytes() As Byte = m.ToArray()
            Return Convert.ToBase64String(toEncodeAsBytes)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return ""
    End Function

    Private Function DeserialiseArraylist(ByVal arraystring As String) As ArrayList

        Dim buffer As ArrayList
        Try

            Dim b As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            b.Binder = New ArraylistBinder
            Dim m As New System.IO.MemoryStream(Convert.FromBase64String(arraystring))

            ' An empty arraystring decodes to zero bytes, so "" yields an empty list here instead
            ' of a failed read.
            If m.Length = 0 Then
                Return New ArrayList
            End If
            ' Each type named in the stream is resolved through the binder, so any other type
            ' aborts the read.
            buffer = b.Deserialize(m)

            Return buffer
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Restricts the types that may be read back from a stored list to the grid's own types.
    ''' </summary>
    Private NotInheritable Class ArraylistBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' Object() and String cover the list's backing array and text, alongside the three grid
        ''' record types.
        ''' </summary>
        Private Shared ReadOnly allowedTypes() As Type = {GetType(ArrayList), GetType(Object()), GetType(String), _
            GetType(DGColumn), GetType(DGRow), GetType(DGtriplets)}

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            For Each t As Type In allowedTypes
                ' Only the full type name is compared; assemblyName is ignored.
                If t.FullName = typeName Then
                    Return t
                End If
            Next
            ' DeserialiseArraylist catches this exception, logs it and returns Nothing.
            Throw New System.Runtime.Serialization.SerializationException("Type not allowed: " & typeName)
        End Function
    End Class
End Class

''' <summary>
''' Public and made only of strings so that XmlSerializer can write it; triplets and rows hold the
''' Base64 binary text of the two lists.
''' </summary>
<Serializable()> Public Class DGDefinitionAsStrings
    Public Name As String
    Public SortColumn As String
    Public Font As String
    Public triplets As String
    Public rows As String
End Class
