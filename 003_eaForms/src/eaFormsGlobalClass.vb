' Keeps state shared across the add-in: the last selected EA element, package, diagram and
' connector, the current tab and selection, and the shared settings, controller and form store.
' The current repository is private to the second module. Callers store it with
' setCurrentEARepository, and getCurrentEARepository and checkRepositoryOpen then read it back.
' Each of these three functions reports problems through reportAppError or reportException and
' returns a result instead of throwing.
Imports System.Security.Cryptography
Imports PririLia
Imports PririLia.VELVIVANLogForm
Imports VelriNex.VELVIVANTextHandling
Imports VelriNex.XEAEAHandling
Imports EA

Module eaFormsTopLevelSharedData
    Friend Const cFPPassword As String = "PASSWORD_PLACEHOLDER"
    Friend Const eaFormsProductName As String = "eaForms"

    Friend lastElement As EA.Element = Nothing
    Friend lastPackage As EA.Package = Nothing
    Friend lastDiagram As EA.Diagram = Nothing
    Friend lastConnector As EA.Connector = Nothing
    Friend currentAddInTabname As String = ""
    Friend currentlySelectedObjectGUID As String = ""
    Friend currentlySelectedObjectType As EA.ObjectType
    Friend configuredPrograms As New configuredProgramsDictionary
    Friend Const MinFileLength As Integer = 4
    Friend myLicence As New RalnoRo.LicenceFunctions
    Friend myFBController As eaFormsManager.FB_Controller = Nothing
    Friend mySharedSettings As New eaFormsLibrary.FB_Settings

    Friend RTFormStore As eaFormsLibrary.FS_FormStore
    Friend Const DefaultRTFD As String = "\eaFormsRunTimeFormDefinitionsLibrary.xml"
    Friend Const DefaultDFD As String = "\eaFormsDesignerFormDefinitionsLibrary.xml"

End Module

Module eaFormsTopLevelSharedDataFunctions

    Private currentEARepository As EA.Repository = Nothing

    ''' <summary>
    ''' Passing Nothing is reported as an error but is still stored, so the function returns True
    ''' and later reads see no repository.
    ''' </summary>
    Friend Function setCurrentEARepository(pRepository As EA.Repository) As Boolean
        Try
            If pRepository Is Nothing Then
                reportAppError("set Current EA Repository has NO repository", "")
            End If
            currentEARepository = pRepository
            Return True
        Catch ex As Exception
            reportException("setCurrentEARepository exception", ex.ToString)
        End Try

        Return False

    End Function
    ''' <summary>
    ''' If no repository is set, reading ProjectGUID on Nothing throws. That exception is reported
    ''' and False is returned, the same as for an empty GUID.
    ''' </summary>
    Friend Function checkRepositoryOpen() As Boolean
        Try
            If getCurrentEARepository().ProjectGUID <> "" Then
                Return True
            End If
        Catch ex As Exception
            reportException("Check repository open exception", ex.ToString)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Returns Nothing when unset, after reporting it, so callers must check the result before
    ''' using it.
    ''' </summary>
    Friend Function getCurrentEARepository() As EA.Repository
        Try
            If currentEARepository Is Nothing Then
                reportAppError("get Current EA Repository has NO repository", "")
            End If
            Return currentEARepository
        Catch ex As Exception
            reportException("getCurrentEARepository exception", ex.ToString)
        End Try

        Return Nothing

    End Function
End Module
