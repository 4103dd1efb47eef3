Imports RalnoRo
Imports Xunit

Public Class RalnoRoTests
    <Theory>
    <InlineData("")>
    <InlineData("XXXX-0000-XXXX-0000-XXXX-0000")>
    Public Sub KeyIsRefusedAndLicenceStaysLite(key As String)
        Dim licence As New LicenceFunctions
        Assert.False(licence.checkKey(key))
        licence.initLicence(key)
        Assert.Equal(LicenceFunctions.eaFormsLicenceLevel.Lite, licence.LicenceLevel)
        Assert.True(licence.LicenceLevel < LicenceFunctions.eaFormsLicenceLevel.unlimited)
        Assert.Equal(LicenceFunctions.operatingmode.eaFormLITE, licence.getOperatingMode)
        Assert.Equal(LicenceFunctions.eaFormsOperatingMode.run_as_lite, licence.LicenceOperatingMode)
    End Sub
End Class
