Imports PririLia

Public Module ElementFunctions

    '' Function to check if element is in diagram

    Public Function elementInDiagram(pDiagram As EA.Diagram, pElement As EA.Element) As Boolean

        ' Matches by ElementID only. A Nothing diagram or one with no objects returns False. An
        ' exception while scanning is logged and also gives False.
        Try
            If pDiagram IsNot Nothing Then

                ' Search diagram for element

                For Each cDiagramObject As EA.DiagramObject In pDiagram.DiagramObjects

                    If pElement.ElementID = cDiagramObject.ElementID Then Return True

                Next

            End If

        Catch ex As Exception

            VELVIVANLogForm.reportException(ex.ToString, "")

        End Try

        Return False

    End Function

    ''' <summary>
    ''' Deletes through the parent's Elements collection: the package when ParentID is 0, otherwise
    ''' the parent element. Returns True only when the element was found and DeleteAt called. Not
    ''' found or an exception gives False.
    ''' </summary>
    Public Function deleteElement(pRepository As EA.Repository, pElement As EA.Element) As Boolean

        Try

            '' We have a problem with Automation Interface, it doesn't allow me to delete
            '' elements from the package model and from Diagrams.
            '' So, instead, I delete the element from its parent container.
            '' If the element has a Package as parent, then, we have to delete it from
            '' the Package.Elements collection; otherwise, if it has an Element as parent, then
            '' we have to delete it from the Element.Elements collection.
            If pElement.ParentID = 0 Then

                '' Top element, no parent
                Dim parentPackage As EA.Package = pRepository.GetPackageByID(pElement.PackageID)
                For i As Short = 0 To parentPackage.Elements.Count - 1
                    If parentPackage.Elements.GetAt(i).elementID = pElement.ElementID Then

                        ' The index is zero-based, as for GetAt. The method returns at once, so
                        ' the collection is not read again after the delete.
                        parentPackage.Elements.DeleteAt(i, False)
                        Return True

                    End If
                Next

            Else
                '' Child element, parent is another element
                Dim parentElement As EA.Element = pRepository.GetElementByID(pElement.ParentID)
                For i As Short = 0 To parentElement.Elements.Count - 1
                    If parentElement.Elements.GetAt(i).elementID = pElement.ElementID Then

                        parentElement.Elements.DeleteAt(i, False)
                        Return True
                    End If
                Next

            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException("VELVIVAN Element Functions - Delete element exception", ex.ToString)
        End Try
        Return False

    End Function

End Module
