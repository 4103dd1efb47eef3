' Builds slash-separated paths for packages and elements. getFQN climbs through ParentID by
' recursion until it reaches a package whose ParentID is not above zero, then appends each name on
' the way back down. getFQNFromPackageRelatedElement adds an element's name to its package's path.
' Errors are reported to VELVIVANLogForm, and the text built so far, often empty, is returned.
Imports EA
Imports PririLia

Public Module FQN

    ' ============================================================================================================
    '   Find The Fully Qualified Name for the input Package (get its complete path starting from the model root)
    ' ============================================================================================================
    Public Function getFQN(ByVal pRepository As EA.Repository, ByVal pPackage As EA.Package) As String

        Dim myFQN As String = ""
        Try
            If pPackage.ParentID > 0 Then
                ' Recursing before appending puts ancestors first: root "Model", child "Sales" and
                ' grandchild "Orders" give "Model/Sales/Orders".
                myFQN = getFQN(pRepository, pRepository.GetPackageByID(pPackage.ParentID))
            End If
            ' A package with an empty name adds neither a name nor a slash.
            If pPackage.Name.Length > 0 Then
                If myFQN.Length > 0 Then myFQN += "/"
                myFQN += pPackage.Name
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException("VelriNex Repository  - getFQN exception", ex.ToString)
        End Try
        getFQN = myFQN
    End Function

    '=================================================================
    Public Function getFQNFromPackageRelatedElement(ByVal pRepository As EA.Repository, ByVal pElement As EA.Element) As String
        '=================================================================
        Dim outString As String = ""
        Try
            Dim myPackage As EA.Package = pRepository.GetPackageByID(pElement.PackageID)
            outString = getFQN(pRepository, myPackage)
            ' If the package path comes back empty, the result starts with a slash, e.g. "/Order".
            outString = outString + "/" + pElement.Name
        Catch ex As Exception
            VELVIVANLogForm.reportException("VelriNex Repository -getFQNFromPackageRelatedElement exception", ex.ToString)
        End Try
        Return outString
    End Function

End Module
