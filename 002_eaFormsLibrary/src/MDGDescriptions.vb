''' <summary>
''' Plain data holders: one MDG file's id, name, alias and path, and a pair of element and connector
''' dictionaries keyed by stereotype name, which the constructor creates empty.
''' </summary>
Public Class MDGDescriptions
    Public Property MDGid As String
    Public Property MDGname As String
    Public Property MDGalias As String
    Public Property FullFilename As String
End Class

Public Class MDGDictionaries
    Public MDGElements As Dictionary(Of String, StereotypedMDGInformation)
    Public MDGConnectors As Dictionary(Of String, StereotypedMDGInformation)

    Public Sub New()
        MDGElements = New Dictionary(Of String, StereotypedMDGInformation)
        MDGConnectors = New Dictionary(Of String, StereotypedMDGInformation)
    End Sub
End Class
