Imports RalnoRo
Imports Xunit

Public Class RalnoRoTests
    <Fact>
    Public Sub KeyIsRefusedAndLicenceStaysLite()
        ' A key of six dashed groups of four characters.
        Dim key As String = "XXXX-0000-XXXX-0000-XXXX-0000"
        Dim licence As New LicenceFunctions
        ' Even after a refused key, initLicence runs: the level stays Lite, which orders below
        ' unlimited, and both operating modes report lite.
        Assert.False(licence.checkKey(key))
        licence.initLicence(key)
        Assert.Equal(LicenceFunctions.eaFormsLicenceLevel.Lite, licence.LicenceLevel)
        Assert.True(licence.LicenceLevel < LicenceFunctions.eaFormsLicenceLevel.unlimited)
        Assert.Equal(LicenceFunctions.operatingmode.eaFormLITE, licence.getOperatingMode)
        Assert.Equal(LicenceFunctions.eaFormsOperatingMode.run_as_lite, licence.LicenceOperatingMode)
    End Sub
End Class
