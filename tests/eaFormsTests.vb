Imports System.IO
Imports eaForms
Imports Xunit

' The add-in as EA drives it through its entry class, in the licence's Lite mode (no key).
Public Class eaFormsTests
    Private r As New EA.Repository
    Private addIn As New eaFormsAddIn
    Private customer As EA.Element

    Public Sub New()
        My.MySettings.Default.InfoWarning1 = False
        My.MySettings.Default.CryptoKey = ""
        Dim model As EA.Package = r.Models.AddNew("Model", "") : model.Update()
        Dim package As EA.Package = model.Packages.AddNew("Orders", "") : package.Update()
        customer = package.Elements.AddNew("Customer", "Class") : customer.Update()
        addIn.EA_Connect(r)
        addIn.EA_FileOpen(r)
    End Sub

    Private Function MenuState(item As String) As Boolean
        Dim enabled As Boolean, checked As Boolean
        addIn.EA_GetMenuState(r, "MainMenu", "-&eaForms", item, enabled, checked)
        Return enabled
    End Function

    <Fact>
    Public Sub MenuInLiteIsTheRunTimeList()
        Assert.Equal("-&eaForms", addIn.EA_GetMenuItems(r, "MainMenu", ""))
        Dim items() As String = addIn.EA_GetMenuItems(r, "MainMenu", "-&eaForms")
        Assert.Equal({"Edit Element Properties", "List Form Definitions", "Settings", "_________________",
                      "View licence agreement", "Licence information", "Help", "About eaForms"}, items)
    End Sub

    <Fact>
    Public Sub EditNeedsASelectionAndContextChangeRemembersIt()
        Assert.False(MenuState("Edit Element Properties"))
        Assert.True(MenuState("Settings"))
        addIn.EA_OnContextItemChanged(r, customer.ElementGUID, EA.ObjectType.otElement)
        Assert.Equal(customer.ElementID, eaFormsTopLevelSharedData.lastElement.ElementID)
        Assert.True(MenuState("Edit Element Properties"))
        addIn.EA_OnContextItemChanged(r, r.Models.GetAt(0).PackageGUID, EA.ObjectType.otPackage)
        Assert.False(MenuState("Edit Element Properties"))
    End Sub

    <Fact>
    Public Sub EditElementPropertiesOpensTheGenericForm()
        My.MySettings.Default.TabAsDefault = False
        addIn.EA_OnContextItemChanged(r, customer.ElementGUID, EA.ObjectType.otElement)
        Dim shown As String = ""
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.OfType(Of eaFormsGenerator.FG_Form).ToList()
                                   shown &= f.Text : f.Close()
                               Next
                           End Sub
        t.Start()
        addIn.EA_MenuClick(r, "MainMenu", "-&eaForms", "Edit Element Properties")
        t.Stop()
        Assert.Contains("Customer", shown)
    End Sub

    <Fact>
    Public Sub DoubleClickIsLeftToEAWithoutIntercept()
        My.MySettings.Default.Intercept = False
        Assert.False(addIn.EA_OnContextItemDoubleClicked(r, customer.ElementGUID, EA.ObjectType.otElement))
        My.MySettings.Default.Intercept = True
    End Sub

    <Fact>
    Public Sub ConfigurationFileAppliesSettingsAndPasswordsWhenNewer()
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllLines(file, {"DATE{2099010100}", "US{tab:true}", "US{generic:false}", "GP{RTPW-1}"})
        My.MySettings.Default.ConfigurationFile = file
        My.MySettings.Default.LastConfigurationFileDate = 0
        My.MySettings.Default.TabAsDefault = False
        addIn.EA_Connect(r)
        Assert.True(My.MySettings.Default.TabAsDefault)
        Assert.False(My.MySettings.Default.EnableGeneric)
        Assert.Contains("RTPW-1", My.MySettings.Default.RTPWs.Cast(Of String))
        ' Not newer than the one applied: nothing changes.
        My.MySettings.Default.TabAsDefault = False
        addIn.EA_Connect(r)
        Assert.False(My.MySettings.Default.TabAsDefault)
        My.MySettings.Default.ConfigurationFile = ""
        My.MySettings.Default.EnableGeneric = True
        My.MySettings.Default.RTPWs.Remove("RTPW-1")
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub SettingsScreenSavesWhatTheNextStartReads()
        Dim screen As New frmSettings
        CType(screen.settingControl("Autoload"), CheckBox).Checked = False
        screen.tbPrograms.Text = "txt|gedit" & vbCrLf & "*|xdg-open"
        screen.btSave.PerformClick()
        My.MySettings.Default.Reload()
        Assert.False(My.MySettings.Default.Autoload)
        configuredPrograms.Load(My.MySettings.Default.configuredProgramsDictionary)
        Assert.Equal("xdg-open", configuredPrograms("*"))
        My.MySettings.Default.Autoload = True
        My.MySettings.Default.configuredProgramsDictionary = ""
        My.MySettings.Default.Save()
    End Sub
End Class
