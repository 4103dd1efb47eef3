Imports System.IO
Imports eaForms
Imports Xunit

' The add-in as EA drives it through its entry class, in the licence's Lite mode (no key).
Public Class eaFormsTests
    ''' <summary>
    ''' The settings object is shared and persisted across tests, so each test that changes a value
    ''' sets it back afterwards.
    ''' </summary>
    Private Shared ReadOnly Settings As Global.eaForms.My.MySettings = Global.eaForms.My.MySettings.Default
    Private r As New EA.Repository
    Private addIn As New eaFormsAddIn
    Private customer As EA.Element

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own repository, add-in and
    ''' Customer element.
    ''' </summary>
    Public Sub New()
        Settings.InfoWarning1 = False
        Settings.CryptoKey = ""
        ' Each AddNew is followed by Update to commit it, building Model, then the Orders package,
        ' then the Customer class.
        Dim model As EA.Package = r.Models.AddNew("Model", "") : model.Update()
        Dim package As EA.Package = model.Packages.AddNew("Orders", "") : package.Update()
        customer = package.Elements.AddNew("Customer", "Class") : customer.Update()
        ' Connect runs before FileOpen, the order EA uses when it starts and loads a model.
        addIn.EA_Connect(r)
        addIn.EA_FileOpen(r)
    End Sub

    Private Function MenuState(item As String) As Boolean
        Dim enabled As Boolean, checked As Boolean
        ' Enabled and checked come back through ByRef arguments; only enabled is used here.
        addIn.EA_GetMenuState(r, "MainMenu", "-&eaForms", item, enabled, checked)
        Return enabled
    End Function

    <Fact>
    Public Sub MenuInLiteIsTheRunTimeList()
        ' With an empty menu name the add-in returns its top-level heading, which then serves as
        ' the menu name for the item list.
        Assert.Equal("-&eaForms", addIn.EA_GetMenuItems(r, "MainMenu", ""))
        Dim items() As String = addIn.EA_GetMenuItems(r, "MainMenu", "-&eaForms")
        Assert.Equal({"Edit Element Properties", "List Form Definitions", "Settings", "_________________",
                      "View licence agreement", "Licence information", "Help", "About eaForms"}, items)
    End Sub

    <Fact>
    Public Sub EditNeedsASelectionAndContextChangeRemembersIt()
        Assert.False(MenuState("Edit Element Properties"))
        Assert.True(MenuState("Settings"))
        ' Selecting an element records it as the last element, and that is what enables the edit
        ' item.
        addIn.EA_OnContextItemChanged(r, customer.ElementGUID, EA.ObjectType.otElement)
        Assert.Equal(customer.ElementID, eaFormsTopLevelSharedData.lastElement.ElementID)
        Assert.True(MenuState("Edit Element Properties"))
        addIn.EA_OnContextItemChanged(r, r.Models.GetAt(0).PackageGUID, EA.ObjectType.otPackage)
        Assert.False(MenuState("Edit Element Properties"))
    End Sub

    <Fact>
    Public Sub EditElementPropertiesOpensTheGenericForm()
        Settings.TabAsDefault = False
        addIn.EA_OnContextItemChanged(r, customer.ElementGUID, EA.ObjectType.otElement)
        Dim shown As String = ""
        ' The menu click does not return until its form is closed, so the ticks record each form's
        ' title and close it.
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.OfType(Of eaFormsGenerator.FG_Form).ToList()
                                   shown &= f.Text : f.Close()
                               Next
                           End Sub
        t.Start()
        addIn.EA_MenuClick(r, "MainMenu", "-&eaForms", "Edit Element Properties")
        t.Stop()
        Assert.Equal("Generic", shown)
    End Sub

    <Fact>
    Public Sub EditElementPropertiesShowsAndSavesTheElementAsItIsNow()
        Settings.TabAsDefault = False
        addIn.EA_OnContextItemChanged(r, customer.ElementGUID, EA.ObjectType.otElement)
        ' Changed in the model after the selection, as a form's script does.
        customer.Name = "Client" : customer.Update()
        Dim shown As String = ""
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As eaFormsGenerator.FG_Form In Application.OpenForms.OfType(Of eaFormsGenerator.FG_Form).ToList()
                                   shown = f.FG_FormPanel.Controls("element.Name").Text
                                   DirectCast(f.FG_FormPanel.Controls("Save"), Button).PerformClick()
                               Next
                           End Sub
        t.Start()
        addIn.EA_MenuClick(r, "MainMenu", "-&eaForms", "Edit Element Properties")
        t.Stop()
        ' Both the field the form shows and the saved element read Client.
        Assert.Equal({"Client", "Client"}, {shown, r.GetElementByID(customer.ElementID).Name})
    End Sub

    <Fact>
    Public Sub DoubleClickIsLeftToEAWithoutIntercept()
        Settings.Intercept = False
        ' Returning False leaves the double-click to EA; Intercept is then set back for other
        ' tests.
        Assert.False(addIn.EA_OnContextItemDoubleClicked(r, customer.ElementGUID, EA.ObjectType.otElement))
        Settings.Intercept = True
    End Sub

    <Fact>
    Public Sub ConfigurationFileAppliesSettingsAndPasswordsWhenNewer()
        Dim file As String = Path.GetTempFileName()
        ' The DATE stamp is far in the future, so it is newer than the recorded date of 0 and the
        ' file is applied.
        IO.File.WriteAllLines(file, {"DATE{2099010100}", "US{tab:true}", "US{generic:false}", "GP{RTPW-1}"})
        Settings.ConfigurationFile = file
        Settings.LastConfigurationFileDate = 0
        Settings.TabAsDefault = False
        addIn.EA_Connect(r)
        Assert.True(Settings.TabAsDefault)
        Assert.False(Settings.EnableGeneric)
        Assert.Contains("RTPW-1", Settings.RTPWs.Cast(Of String))
        ' Not newer than the one applied: nothing changes.
        Settings.TabAsDefault = False
        ' The date now recorded matches the file's, so this second connect does not apply the file
        ' again and TabAsDefault stays False.
        addIn.EA_Connect(r)
        Assert.False(Settings.TabAsDefault)
        Settings.ConfigurationFile = ""
        Settings.EnableGeneric = True
        Settings.RTPWs.Remove("RTPW-1")
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub ConfigurationFileDownloadThatFailsKeepsTheLocalFiles()
        Dim appData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ' The local files stand in the folders the FD and MDG downloads would overwrite.
        Dim local() As String = {Path.Combine(appData, "DorviBex", "eaForms", "Kept.eafd"),
                                 Path.Combine(appData, "Sparx Systems", "EA", "MDGTechnologies", "Kept.xml")}
        For Each f As String In local
            Directory.CreateDirectory(Path.GetDirectoryName(f))
            IO.File.WriteAllText(f, "local")
        Next
        Dim file As String = Path.GetTempFileName()
        ' Both downloads point at a loopback port where the request fails.
        IO.File.WriteAllLines(file, {"DATE{2099010100}", "FD{http://127.0.0.1:9/Kept.eafd}", "MDG{http://127.0.0.1:9/Kept.xml}"})
        Settings.ConfigurationFile = file
        Settings.LastConfigurationFileDate = 0
        addIn.EA_Connect(r)
        addIn.EA_FileOpen(r)
        Settings.ConfigurationFile = ""
        ' Neither failed download has replaced the local contents.
        Assert.Equal({"local", "local"}, local.Select(Function(f) IO.File.ReadAllText(f)))
    End Sub

    <Fact>
    Public Sub SettingsScreenSavesWhatTheNextStartReads()
        Dim screen As New frmSettings
        CType(screen.settingControl("Autoload"), CheckBox).Checked = False
        screen.tbPrograms.Text = "txt|gedit" & vbCrLf & "*|xdg-open"
        screen.Show()
        screen.btSave.PerformClick()
        ' Reload rereads the stored values, so the assertions see what a new start would read, not
        ' the values in memory.
        Settings.Reload()
        Assert.False(Settings.Autoload)
        configuredPrograms.Load(Settings.configuredProgramsDictionary)
        ' Each line of the programs box is one pair split at the bar; the pair with the key * maps
        ' to xdg-open.
        Assert.Equal("xdg-open", configuredPrograms("*"))
        ' The changed settings are restored and saved so later tests start from the defaults.
        Settings.Autoload = True
        Settings.configuredProgramsDictionary = ""
        Settings.Save()
    End Sub
End Class
