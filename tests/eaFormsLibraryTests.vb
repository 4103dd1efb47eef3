Imports System.Collections.Specialized
Imports System.IO
Imports eaFormsLibrary
Imports RalnoRo
Imports Xunit

' The form store, form matching and pre-load scripts, in the mode the licence gives without a key (Lite).
Public Class eaFormsLibraryTests

    ''' <summary>
    ''' A fresh repository for each test, since xUnit creates a new instance of the class for each
    ''' one.
    ''' </summary>
    Private r As New EA.Repository
    Private model As EA.Package
    ''' <summary>
    ''' Read once from a licence with no key and shared by every store that NewStore builds.
    ''' </summary>
    Private mode As LicenceFunctions.operatingmode

    Public Sub New()
        Dim licence As New LicenceFunctions
        licence.initLicence("")
        mode = licence.getOperatingMode
        model = r.Models.AddNew("Model", "") : model.Update()
    End Sub

    ''' <summary>
    ''' Gives each store its own list of run-time passwords. The export test shows a store takes the
    ''' forms from an .eafd file saved under one of them, and none when the list is empty.
    ''' </summary>
    Private Function NewStore(ParamArray passwords() As String) As FS_FormStore
        Dim pws As New StringCollection
        pws.AddRange(passwords)
        Return New FS_FormStore(mode, pws, r)
    End Function

    ' A form for Class elements: a text box on element.Name, one on a tagged value, a script button.
    Private Function AddForm(fs As FS_FormStore, name As String, stereotype As String, active As Boolean) As FormDefinition
        ' Every form made here has the same short JScript pre-load script, so the round trip
        ' compares a non-empty PreLoadScript.
        Dim fd As New FormDefinition With {.Name = name, .EAFormType = EAFFormType.Element, .ElementType = "Class",
                                           .isActive = active, .PreLoadScript = "JScript" & vbCrLf & "function main() { return 1; }"}
        ' An empty stereotype adds none; the pick test shows such a form matching an element of
        ' any stereotype.
        If stereotype <> "" Then fd.Stereotypes.Add(stereotype)
        fd.Controls.Add(New ControlDefinition("eaformstextbox", "element.Name", "", "", "", 120, 10, 100, 20))
        fd.Controls.Add(New ControlDefinition("eaformstextbox", "TV.Owner", "", "", "", 120, 40, 100, 20))
        ' The button's action is "Run script", and its default value is a script returning a
        ' non-ASCII character, which saving and loading must keep.
        fd.Controls.Add(New ControlDefinition("eaformsbutton", "Go", "", "", "", 10, 70, 50, 20) With {
                        .Value = "Run script", .DefaultValue = "JScript" & vbCrLf & "function main() { return 'é'; }"})
        fs.AddNewFD(fd)
        Return fd
    End Function

    ''' <summary>
    ''' Flattens each definition into one string of its saved fields and controls, so two stores can
    ''' be compared with a single Equal. Fields not listed here are not compared.
    ''' </summary>
    Private Function Describe(fs As FS_FormStore) As String()
        Return fs.FDs.Cast(Of FormDefinition).Select(Function(f) String.Join("|", f.Name, f.EAFormType, f.ElementType, f.isActive, f.Font,
            String.Join(",", f.Stereotypes.Cast(Of String)), f.PreLoadScript, String.Join(";", f.Controls.Cast(Of ControlDefinition).Select(
            Function(c) String.Join(",", c.ControlType, c.Name, c.Value, c.DefaultValue, c.x, c.y, c.width, c.height))))).ToArray()
    End Function

    ''' <summary>
    ''' Every element made here is named "Login"; the tests tell elements apart by package,
    ''' stereotype and type.
    ''' </summary>
    Private Function NewElement(p As EA.Package, stereotype As String, Optional type As String = "Class") As EA.Element
        Dim el As EA.Element = p.Elements.AddNew("Login", type)
        el.Stereotype = stereotype : el.Update()
        Return el
    End Function

    ' Runs a call that shows message boxes, closes them and returns their titles.
    Private Function Dismissing(work As Action) As String
        ' A WinForms timer ticks on the UI thread while a modal box runs its message loop. Each
        ' tick closes every open modal form and adds its title and ";" to the result.
        Dim titles As String = "", t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                   titles &= f.Text & ";" : f.Close()
                               Next
                           End Sub
        t.Start() : work() : t.Stop()
        Return titles
    End Function

    <Fact>
    Public Sub StoreIsSavedAsXmlAndEafdAndLoadedBackEqual()
        ' GetTempFileName creates a file; adding an extension gives a new, different path for each
        ' format.
        Dim fs = NewStore("pw"), xml = Path.GetTempFileName() & ".xml", eafd = Path.GetTempFileName() & ".eafd"
        AddForm(fs, "Order", "S1", True) : AddForm(fs, "Plain", "", False)
        ' SaveFormStore returns the path it wrote. The XML is then read back to check that each
        ' form is a child of the root, with its name in fName.
        Assert.Equal(xml, fs.SaveFormStore(xml, "", True, False))
        Dim doc As New Xml.XmlDocument
        doc.Load(xml)
        Assert.Equal({"Order", "Plain"}, doc.DocumentElement.ChildNodes.Cast(Of Xml.XmlElement).Select(Function(n) n.GetAttribute("fName")))
        ' The .eafd export is saved with password "pw", and the form name does not appear in its
        ' text.
        Assert.Equal(eafd, fs.saveFormStoreToEFDFile(eafd, True, "pw"))
        Assert.DoesNotContain("Order", File.ReadAllText(eafd))
        ' A second store holding the same password reads the file back, and Describe compares
        ' every listed field of both stores.
        Dim back = NewStore("pw")
        Assert.Equal(eafd, back.LoadFDs(eafd))
        Assert.Equal(Describe(fs), Describe(back))
        ' Lite reads no plain XML file: a message box, and the store stays as it was
        Dim loaded As String = ""
        ' A non-empty title list means at least one message box was shown.
        Assert.NotEqual("", Dismissing(Sub() loaded = back.LoadFDs(xml)))
        Assert.NotEqual(xml, loaded)
        Assert.Equal(2, back.FDs.Count)
        ' so does a file that is no form file
        Dim junk = Path.GetTempFileName()
        File.WriteAllText(junk, "no forms")
        Dismissing(Sub() loaded = back.LoadFDs(junk))
        ' An empty result means nothing was loaded.
        Assert.Equal("", loaded)
        Assert.Equal(2, back.FDs.Count)
    End Sub

    <Fact>
    Public Sub ExportLoadedInLiteKeepsOnlyFormsOfAKnownRunTimePassword()
        ' These stores hold no password; each export gets its own password through
        ' saveFormStoreToEFDFile.
        Dim fs = NewStore(), mine = Path.GetTempFileName(), other = Path.GetTempFileName()
        AddForm(fs, "A", "S1", True) : AddForm(fs, "B", "", False)
        fs.saveFormStoreToEFDFile(mine, False, "pw")
        fs.saveFormStoreToEFDFile(other, True, "other")
        Dim rt = NewStore("pw")
        ' The second load passes pLoadForms False. The store ends with A only: the inactive form B
        ' is not among them, and nothing comes from the file saved under "other".
        rt.LoadFDs(mine) : rt.LoadFDs(other, pLoadForms:=False)
        Assert.Equal({"A"}, rt.getListOfFDs().Cast(Of String))
        ' With no password at all, the store takes no forms from mine.
        Dim noPassword = NewStore()
        noPassword.LoadFDs(mine)
        Assert.Equal(0, noPassword.FDs.Count)
    End Sub

    <Fact>
    Public Sub FormIsPickedByStereotypeAncestorAndActiveFlagThenFallsBack()
        Dim fs = NewStore()
        ' Three candidates. S1 is active with stereotype S1, Plain is inactive with no stereotype,
        ' and Under is active with no stereotype but requires an ancestor with stereotype Root.
        Dim s1 = AddForm(fs, "S1", "S1", True), plain = AddForm(fs, "Plain", "", False), under = AddForm(fs, "Under", "", True)
        under.AncestorStereoType = "Root"
        Dim p As EA.Package = model.Packages.AddNew("P", "") : p.Update()
        ' The package's own element carries Root, so elements placed in p have that ancestor.
        Dim pe = p.Element : pe.Stereotype = "Root" : pe.Update()
        Dim pick = Function(el As EA.Element) fs.getUserFormDefinition(New EAFElement(el))
        ' An active form with an exact stereotype match wins.
        Assert.Same(s1, pick(NewElement(model, "S1")))
        ' An S2 element in the model has neither a stereotype match nor a Root ancestor, so it
        ' falls back to Plain, even though Plain is inactive.
        Assert.Same(plain, pick(NewElement(model, "S2")))
        ' Inside p, the ancestor rule makes Under the match.
        Assert.Same(under, pick(NewElement(p, "S2")))
        s1.isActive = False
        ' Once S1 is inactive, an S1 element falls back to Plain.
        Assert.Same(plain, pick(NewElement(model, "S1")))
        ' Every form here is for Class, so an Actor gets Nothing; the generic definition has to be
        ' asked for separately.
        Assert.Null(pick(NewElement(model, "", "Actor")))
        Assert.Equal("Generic", fs.getGenericFormDefinition(EAFFormType.Element).Name)
    End Sub

    <Fact>
    Public Sub FormsAreActivatedCopiedRenamedAndDeleted()
        Dim fs = NewStore()
        ' A and B share stereotype S1; C has S2.
        Dim a = AddForm(fs, "A", "S1", True), b = AddForm(fs, "B", "S1", False), c = AddForm(fs, "C", "S2", True)
        b.Controls(0).SaveOnChange = True
        ' Activating B turns A off, since A has the same type and stereotype, and leaves C, with
        ' the other stereotype, active.
        fs.setFDActive(b)
        Assert.Equal({False, True, True}, {a.isActive, b.isActive, c.isActive})
        b.AncestorStereoType = "Root"
        ' The copy is named "COPY OF " plus the name, keeps the ancestor stereotype and starts
        ' inactive. Its controls are new objects that keep their flags.
        Dim copy As New FormDefinition(b)
        fs.AddNewFD(copy)
        Assert.Equal({"COPY OF B", "Root"}, {copy.Name, copy.AncestorStereoType})
        Assert.False(copy.isActive)
        Assert.NotSame(b.Controls(0), copy.Controls(0))
        Assert.True(copy.Controls(0).SaveOnChange)
        copy.Name = "D"
        ' The lookup goes by name, element type and stereotype, and finds the copy under its new
        ' name.
        Assert.Same(copy, fs.getFDUsingName("D", "Class", "S1"))
        ' After A is deleted, the others remain in the order they were added.
        fs.DeleteFD(a)
        Assert.Equal({"B", "C", "D"}, fs.getListOfFDs().Cast(Of String))
    End Sub

    <Fact>
    Public Sub JScriptPreLoadScriptSeesRepositoryAndElement()
        Dim el = NewElement(model, "S1")
        ' Tracing at Info level sends the run's lines to the log form, which the test reads
        ' afterwards.
        PririLia.VELVIVANLogForm.TracingOn = True
        PririLia.VELVIVANLogForm.TraceLevel = PririLia.VELVIVANLogForm.VELVIVANLogLevel.Info
        ' Main sets the alias to the model count and the element name, then returns it.
        Assert.True(ScriptFunctions.RunPreloadScript(r, el, "JScript" & vbCrLf &
            "function main() { Element.Alias = Repository.Models.Count + ':' + Element.Name; return Element.Alias; }"))
        PririLia.VELVIVANLogForm.TracingOn = False
        ' One model, from the constructor, plus the element name gives "1:Login".
        Assert.Equal("1:Login", el.Alias)
        ' main's result is logged
        Dim log = Application.OpenForms.OfType(Of PririLia.VELVIVANLogForm)().Single()
        ' The last trace line carries the value main returned.
        Assert.EndsWith("my script control result = 1:Login", log.LBTrace.Items.Cast(Of String)().Last())
    End Sub

    <Fact>
    Public Sub VBScriptFailsWithTheControlsError()
        Dim ok As Boolean = True
        PririLia.VELVIVANLogForm.TracingOn = True
        ' Running the VBScript shows exactly one box, titled "Script error", and the call returns
        ' False.
        Assert.Equal("Script error;", Dismissing(Sub() ok = ScriptFunctions.RunPreloadScript(r, NewElement(model, ""),
            "VBScript" & vbCrLf & "Function main() : main = 1 : End Function")))
        PririLia.VELVIVANLogForm.TracingOn = False
        Assert.False(ok)
        Dim log = Application.OpenForms.OfType(Of PririLia.VELVIVANLogForm)().Single()
        ' The logged description names the language that has no interpreter.
        Assert.Contains("Description:No interpreter for 'VBScript'", log.LBTrace.Items.Cast(Of String)().Last())
    End Sub

    <Fact>
    Public Sub ControlEditorSavedUntouchedKeepsDataSourcesAndRelatedTypes()
        ' A minimal model file that lists one connector type, Association, which the
        ' related-element control below uses.
        Dim modelFile As String = Path.GetTempFileName()
        File.WriteAllText(modelFile, "<Model><t_connectortypes Connector_Type=""Association"" /></Model>")
        r.OpenFile(modelFile)
        ' Each control is added to this form before its editor opens.
        Dim fd As New FormDefinition With {.EAFormType = EAFFormType.Element, .ElementType = "Class"}
        Dim cd As New ControlDefinition("eaformscombobox", "element.Status", "", "", "", 10, 10, 140, 20) With {.Text = "New Combo Box"}
        Dim tagged As New ControlDefinition("eaformscombobox", "TV.Owner", "", "", "", 10, 40, 140, 20)
        Dim related As New ControlDefinition("eaformsrelatedelement", "Related", "", "", "", 10, 70, 140, 80) With {
            .RelatedElementType = "Class", .RelatedConnectorType = "Association"}
        Dim target As EA.Package = model.Packages.AddNew("Target", "") : target.Update()
        Dim nextForm As New ControlDefinition("eaformsbutton", "Go", "", "", "", 10, 160, 50, 20) With {.Value = "Next Form", .NextPlace = "Second form", .DefaultValue = ""}
        Dim nextPackage As New ControlDefinition("eaformsbutton", "Go", "", "", "", 70, 160, 50, 20) With {.Value = "Next Package", .DefaultValue = target.PackageGUID}
        Dim picked As New ControlDefinition("eaformsbutton", "Go", "", "", "", 130, 160, 50, 20) With {.Value = "Refresh"}
        Dim shownForm As String = ""
        ' Each control gets its own editor, which is shown and saved with Update, untouched except
        ' for the Refresh button, whose action is changed to Save.
        For Each c As ControlDefinition In {cd, tagged, related, nextForm, nextPackage, picked}
            fd.Controls.Add(c)
            ' The list of form names holds "Second form", so the Next Form editor can show it as
            ' the chosen form.
            Dim f As New frmEditControlDefinition(r, c, fd, New List(Of String) From {"Second form"})
            f.Show()
            If c Is nextForm Then shownForm = f.cbFormNames.Text
            If c Is picked Then
                f.cbButtonAction.SelectedItem = "Save"
                ' A background image is kept when its file dialog is cancelled.
                c.BackImage = New Bitmap(4, 4)
                Dismissing(AddressOf f.btSetControlBackImage.PerformClick)
                ' The button group box has to fit inside the editor's client width.
                Assert.InRange(f.gbButton.Right, 0, f.ClientSize.Width)
            End If
            ' Dismissing closes any message box that Update shows.
            Dismissing(AddressOf f.btUpdate.PerformClick)
        Next
        ' Saving an untouched editor must leave the name, text, value and related types as the
        ' assertions list them.
        Assert.Equal({"element.Status", "New Combo Box", "TV.Owner", "TV.Owner", "Class", "Association"},
                     {cd.Name, cd.Text, tagged.Name, tagged.Value, related.RelatedElementType, related.RelatedConnectorType})
        ' picked.Value is "Save" from the changed action; the other three values are unchanged.
        Assert.Equal({"Second form", "Second form", target.PackageGUID, "Save"}, {shownForm, nextForm.NextPlace, nextPackage.DefaultValue, picked.Value})
        Assert.NotNull(picked.BackImage)
    End Sub

    <Fact>
    Public Sub DataGridEditorSavedUntouchedKeepsStereotypesAndColumns()
        Dim modelFile As String = Path.GetTempFileName()
        ' Three stereotypes that apply to class, so the editor finds the B and C named in the
        ' triplet.
        File.WriteAllText(modelFile, "<Model><t_stereotypes Stereotype=""A"" AppliesTo=""class"" /><t_stereotypes Stereotype=""B"" AppliesTo=""class"" />" &
                          "<t_stereotypes Stereotype=""C"" AppliesTo=""class"" /></Model>")
        r.OpenFile(modelFile)
        Dim fd As New FormDefinition With {.EAFormType = EAFFormType.Element, .ElementType = "Class"}
        ' The second column has a type code the editor does not know; it is left out.
        Dim cols As New ArrayList
        ' Columns are named c0 to c3 by position, and "DGXX" is the unknown code, so the kept
        ' columns are c0, c2 and c3.
        For Each code As String In {"DGTB", "DGXX", "DGXB", "DGTB"}
            cols.Add(New FDCD.DGColumn With {.ColumnName = "c" & cols.Count, .DataField = "element.Name", .columnType = code, .width = 50})
        Next
        ' MainStereotype B and the stereotype list "B,C" must survive the untouched save.
        Dim triplet As New FDCD.DGtriplets With {.MDG = "EA Core Elements", .ElementType = "Class", .MainStereotype = "B", .Stereotype = "B,C"}
        Dim cd As New ControlDefinition("eaformsdatagrid", "grid", "", "", "", 10, 10, 300, 100) With {
            .DGDefinition = New FDCD.DGDefinition("grid", "", New ArrayList From {triplet}, cols)}
        Dim f As New frmDGInformation(r, fd, cd)
        f.Show()
        ' Saving writes the editor's state back into cd's DGDefinition.
        f.btSaveDefinition.PerformClick()
        Dim saved As FDCD.DGtriplets = CType(cd.DGDefinition.triplets(0), FDCD.DGtriplets)
        Assert.Equal({"Class", "B", "B,C"}, {saved.ElementType, saved.MainStereotype, saved.Stereotype})
        Assert.Equal({"c0", "c2", "c3"}, cd.DGDefinition.columns.Cast(Of FDCD.DGColumn).Select(Function(c) c.ColumnName))
    End Sub

    <Fact>
    Public Sub ProfileStereotypeWithAMetatypeAndAParentGetsTheParentsType()
        Dim doc As New Xml.XmlDocument
        ' A profile in which B has its own metatype and generalizes A, which applies to Class.
        doc.LoadXml("<MDG.Technology><UMLProfiles><UMLProfile><Content><Stereotypes>" &
                    "<Stereotype name=""A""><AppliesTo><Apply type=""Class""/></AppliesTo></Stereotype>" &
                    "<Stereotype name=""B"" metatype=""BType"" generalizes=""A""/>" &
                    "</Stereotypes></Content></UMLProfile></UMLProfiles></MDG.Technology>")
        ' ReadMDG is a non-public static method of a type reached by name, so it is found through
        ' reflection. Renaming it breaks this test at run time, not at compile time.
        Dim read = GetType(FormDefinition).Assembly.GetType("eaFormsLibrary.MDGInformation").GetMethod("ReadMDG", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim d As MDGDictionaries = CType(read.Invoke(Nothing, {doc}), MDGDictionaries)
        ' B takes its parent's type, "Class", rather than its metatype "BType".
        Assert.Equal("Class", d.MDGElements("B").MDGType)
    End Sub
End Class
