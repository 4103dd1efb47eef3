''' <summary>
''' The licence as the other parts read it: its level, class and operating modes.
''' 
''' The code names no key format that could be verified here, so checkKey refuses every key,
''' as a licence server that always refuses would. With no key, or a refused one, the licence is
''' the one the code falls back to: Lite (eaFormLITE, run_as_lite), a level below unlimited.
''' </summary>
Public Class LicenceFunctions

    ''' <summary>
    ''' The mode of a form store (FS_FormStore.OperatingMode).
    ''' </summary>
    Public Enum operatingmode
        developing
        eaFormLITE
        eaFormRT_issued
        eaFormFull
    End Enum

    Public Enum eaFormsOperatingMode
        run_with_designer
        run_for_run_time
        run_as_lite
        eaFormsPartialMode
        eaFormsFullMode
    End Enum

    ''' <summary>
    ''' The numeric order matters: unlimited and every level above it get the design menus
    ''' (frmSystemCheck), the levels below get the run-time menus.
    ''' </summary>
    Public Enum eaFormsLicenceLevel
        Lite
        RunTime
        Evaluation
        standard
        unlimited
        Trial
        features_restricted
        Experimental
        Effort_based
        Site
        Professional
        Corporate
        Designer
        FormProducer
    End Enum

    Public Sub initLicence(ByVal pKey As String)
        If Not checkKey(pKey) And pKey <> "" Then
            PririLia.VELVIVANLogForm.info("Licence key not valid: eaForms runs as Lite")
        End If
    End Sub

    ''' <summary>
    ''' Every key is refused (see the class comment), so the licence stays Lite.
    ''' </summary>
    Public Function checkKey(ByVal pKey As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Drops the licence held; none is ever held, so the licence is Lite before and after.
    ''' </summary>
    Public Sub disposeOfCurrentInstance()
    End Sub

    Public ReadOnly Property LicenceLevel() As eaFormsLicenceLevel
        Get
            Return eaFormsLicenceLevel.Lite
        End Get
    End Property

    Public ReadOnly Property ClassOfLicense() As eaFormsLicenceLevel
        Get
            Return LicenceLevel
        End Get
    End Property

    ''' <summary>
    ''' Named apart from the enum operatingmode, as VB names are not case-sensitive.
    ''' </summary>
    Public ReadOnly Property LicenceOperatingMode() As eaFormsOperatingMode
        Get
            Return eaFormsOperatingMode.run_as_lite
        End Get
    End Property

    Public Function getOperatingMode() As operatingmode
        Return operatingmode.eaFormLITE
    End Function

    Public ReadOnly Property trialKeyProvided() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Function LicenceAsString() As String
        Return LicenceLevel.ToString
    End Function

    Public ReadOnly Property licenceInformationAsString1() As String
        Get
            Return "eaForms " & LicenceAsString() & ": no valid licence key"
        End Get
    End Property

    Public ReadOnly Property LicenseUserData() As String
        Get
            Return ""
        End Get
    End Property

    Public Function getLicenceCode() As String
        Return ""
    End Function

    Public Function getCryptoKey() As String
        Return ""
    End Function

    Public Function getMaxUsageDays() As Integer
        Return 0
    End Function

    Public Function getCurrentUsageDays() As Integer
        Return 0
    End Function
End Class
