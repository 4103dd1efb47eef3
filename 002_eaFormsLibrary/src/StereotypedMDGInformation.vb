''' <summary>
''' Describes one type declared by an MDG: its stereotype, metatype, notes and tag items. The
''' tTagname values of the tag items become that type's tagged-value names. TagItems starts as an
''' empty list.
''' </summary>
Public Class StereotypedMDGInformation
  Public Property StereotypedElement As String
  Public Property Metatype As String
  Public Property Notes As String
  Friend TagGroupings As String = ""
  Friend TagItems As ArrayList
  Friend MDGType As String = ""
  Public Sub New(ByVal pStereotypedElement As String, ByVal pMetaType As String, ByVal pNotes As String)
    StereotypedElement = pStereotypedElement
    Metatype = pMetaType
    Notes = pNotes
    TagItems = New ArrayList
    TagItems.Clear()
  End Sub
End Class
