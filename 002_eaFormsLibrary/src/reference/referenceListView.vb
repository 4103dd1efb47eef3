' Decides which list-view content sources a form may choose from, based on whether the form is for
' an element or a connector and on the element's type. The returned names mix lv-prefixed
' constants with "element."-prefixed property names. A caller gets back a populated list, a
' one-item placeholder, or Nothing after a logged exception.
Imports VelriNex.velvivanObject
Imports VelriNex.EAUtil
Imports System.Collections
Imports System.Windows.Forms
Imports PririLia.velvivanLogger

Namespace reference
Public Class ReferenceListView

    ''' <summary>
    ''' Content source names returned by getContentSources; clvElementFiles is one of the "element."
    ''' property names rather than an lv name.
    ''' </summary>
    Public Const clvActors = "lvActors"
    Public Const clvPreConditions = "lvPreConditions"
    Public Const clvPostConditions = "lvPostConditions"
    Public Const clvAttributes = "lvAttributes"
    Public Const clvOperations = "lvOperations"
    Public Const clvLinks = "lvLinks"
    Public Const clvElements = "lvElements"
    Public Const clvTaggedValues = "lvTaggedValues"
    Public Const clvSQL = "lvSQL"
    Public Const clvElementFiles = "element.Files"
    Public Const clvPackages = "lvPackages"
    Public Const clvConnTags = "lvConnTags"

    ''' <summary>
    ''' Builds a new list per call. Packages get four sources, and connectors get only clvConnTags.
    ''' Other elements get type-specific extras followed by 31 common sources, so a Class yields 33
    ''' and a UseCase 34.
    ''' </summary>
    Public Shared Function getContentSources(ByVal pFormType As velvivanObjectType, ByVal pEAItemType As String) As ArrayList
        Dim contentSource As New ArrayList

        Try
            Select Case pFormType
                Case velvivanObjectType.Element
                    ' Packages are handled first and skip every other source, including all of the
                    ' "element." entries.
                    If pEAItemType = "Package" Then
                        contentSource.Add(clvElements)
                        contentSource.Add(clvPackages)
                        contentSource.Add(clvTaggedValues)
                        contentSource.Add(clvSQL)
                    Else
                        ' Only UseCase, Class and Component add extra sources; any other element
                        ' type goes straight to the common list.
                        Select Case pEAItemType
                            Case "UseCase"
                                contentSource.Add(clvActors)
                                contentSource.Add(clvPreConditions)
                                contentSource.Add(clvPostConditions)
                            Case "Class", "Component"
                                contentSource.Add(clvAttributes)
                                contentSource.Add(clvOperations)
                        End Select
                        ' The common sources are added in a fixed order and never sorted, so the
                        ' displayed order is the order of these Add calls.
                        contentSource.Add(clvTaggedValues)
                        contentSource.Add(clvLinks)
                        contentSource.Add(clvElements)
                        contentSource.Add("element.Attributes")
                        contentSource.Add("element.AttributesEx")
                        contentSource.Add("element.BaseClasses")
                        contentSource.Add("element.Connectors")
                        contentSource.Add("element.Constraints")
                        contentSource.Add("element.ConstraintsEx")
                        contentSource.Add("element.CustomProperties")
                        contentSource.Add("element.Diagrams")
                        contentSource.Add("element.Efforts")
                        contentSource.Add("element.Elements")
                        contentSource.Add("element.EmbeddedElements")
                        contentSource.Add(clvElementFiles)
                        contentSource.Add("element.Issues")
                        contentSource.Add("element.Methods")
                        contentSource.Add("element.MethodsEx")
                        contentSource.Add("element.Metrics")
                        contentSource.Add("element.Partitions")
                        contentSource.Add("element.Realizes")
                        contentSource.Add("element.Requirements")
                        contentSource.Add("element.RequirementsEx")
                        contentSource.Add("element.Resources")
                        contentSource.Add("element.Risks")
                        contentSource.Add("element.Scenarios")
                        contentSource.Add("element.StateTransitions")
                        contentSource.Add("element.TaggedValues")
                        contentSource.Add("element.TaggedValuesEx")
                        contentSource.Add("element.Tests")
                        contentSource.Add(clvSQL)
                    End If
                Case velvivanObjectType.Connector
                    contentSource.Add(clvConnTags)
            End Select
            ' Any other form type leaves the list empty, so a single message item is added to keep
            ' the list from being empty.
            If contentSource.Count = 0 Then
                contentSource.Add("No list view items available for this element")
            End If

            Return contentSource
        Catch ex As Exception
            reportException("CommonFunctions - getListViewContentSources exception", ex.ToString)
        End Try

        ' Reached only after an exception has been logged, so callers must handle Nothing.
        Return Nothing

    End Function
End Class
End Namespace
