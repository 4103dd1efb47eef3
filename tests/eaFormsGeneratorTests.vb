Imports System.Collections.Specialized
Imports System.IO
Imports System.Reflection
Imports eaFormsGenerator
Imports eaFormsLibrary
Imports RalnoRo
Imports Xunit

' The run-time forms the controller opens on a model element, in the mode the licence gives without a key (Lite).
Public Class eaFormsGeneratorTests

    ''' <summary>
    ''' The repository every test writes into and reads back from; xUnit builds a new instance of
    ''' the class for each test, so no test sees another's elements.
    ''' </summary>
    Private r As New EA.Repository
    Private model As EA.Package
    Private store As FS_FormStore
    Private el As EA.Element
    ''' <summary>
    ''' Maps a file extension to the program that opens it, and is handed to each FG_Controller
    ''' built in Present. It stays empty unless a test fills it, as the gen-file test does for
    ''' "txt".
    ''' </summary>
    Private programs As New Dictionary(Of String, String)

    ''' <summary>
    ''' Sets up each test: a licence initialised with an empty key, a store in its operating mode
    ''' with no run-time passwords, a model package, and the "Login" class element. The element's
    ''' alias "A1", status "Proposed", tagged value Owner=Ann and attribute "Id" are the values the
    ''' tests' expected strings rely on.
    ''' </summary>
    Public Sub New()
        Dim licence As New LicenceFunctions
        licence.initLicence("")
        store = New FS_FormStore(licence.getOperatingMode, New StringCollection, r)
        ' As in EA's automation interface, each AddNew is followed by Update before the new item
        ' is used.
        model = r.Models.AddNew("Model", "") : model.Update()
        el = NewElement("Login")
        el.Alias = "A1" : el.Status = "Proposed" : el.Update()
        ' Only "Owner" exists as a tagged value here; "Done" is created later by saving a form.
        el.TaggedValues.AddNew("Owner", "Ann").Update()
        el.Attributes.AddNew("Id", "int").Update()
    End Sub

    ''' <summary>
    ''' Adds an element of the given type to the model package and stores it. The default type
    ''' "Class" makes it match the forms AddForm defines, while "Actor" falls outside them.
    ''' </summary>
    Private Function NewElement(name As String, Optional type As String = "Class") As EA.Element
        Dim e As EA.Element = model.Elements.AddNew(name, type)
        e.Update()
        Return e
    End Function

    ''' <summary>
    ''' Builds a control definition of type "eaforms" plus the short type name, at x 10 and the
    ''' given y, 200 by 20. The optional default value holds a button's script or target, a query,
    ''' or a checkbox's starting state, as in Cd("checkbox", "TV.Done", 70, "False").
    ''' </summary>
    Private Shared Function Cd(type As String, value As String, Optional y As Integer = 10, Optional defaultValue As String = "") As ControlDefinition
        Return New ControlDefinition("eaforms" & type, value, "", "", "", 10, y, 200, 20) With {.DefaultValue = defaultValue}
    End Function

    ' An active form for Class elements with the given controls and Save and Cancel buttons.
    Private Sub AddForm(ParamArray cds() As ControlDefinition)
        ' Element type "Class" and isActive True make this the form the store picks for el. A
        ' height of 400 leaves room for the buttons placed at y 300 and 330.
        Dim fd As New FormDefinition With {.Name = "Order", .EAFormType = EAFFormType.Element, .ElementType = "Class", .isActive = True, .Height = 400}
        fd.Controls.AddRange(cds)
        ' The tests find these buttons by the names "Save" and "Cancel" and close every form
        ' through one of them.
        fd.Controls.Add(Cd("button", "Save", 300)) : fd.Controls.Add(Cd("button", "Cancel", 330))
        store.AddNewFD(fd)
    End Sub

    ' Opens the element's form through the controller, its windows answered by the steps in turn.
    Private Function Present(e As EA.Element, ParamArray steps() As Action(Of Form)) As Boolean
        ' Set inside the work action, so after Answering returns it holds HandleRequest's result.
        Dim shown As Boolean
        ' HandleRequest shows the form modally and returns only once the form closes. That is why
        ' the steps that fill in and close the form must run from Answering's timer.
        eaFormsManagerTests.Answering(Sub() shown = New FG_Controller(r, store, programs, New FG_FormSettings(True, True, "")).HandleRequest(r, New EAFElement(e)), steps)
        Return shown
    End Function

    ''' <summary>
    ''' Looks a control up by name on the form's panel. The ControlCollection key lookup gives
    ''' Nothing for an unknown name, so a misspelt name fails later with a null reference.
    ''' </summary>
    Private Shared Function C(f As Form, name As String) As Control
        Return DirectCast(f, FG_Form).FG_FormPanel.Controls(name)
    End Function

    Private Shared Sub Click(f As Form, name As String)
        DirectCast(C(f, name), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Joins the third column (SubItems(2)) of every list row with commas; for instance, two
    ''' attributes give "Id,Code".
    ''' </summary>
    Private Shared Function Rows(f As Form, name As String) As String
        Return String.Join(",", DirectCast(C(f, name), ListView).Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
    End Function

    ''' <summary>
    ''' Reads the tagged value again from the repository by element ID, not from the cached el, so
    ''' it sees what the form saved.
    ''' </summary>
    Private Function Tag(name As String) As String
        Return VelriNex.TaggedValueFunctions.getElementTaggedValueValue(r, r.GetElementByID(el.ElementID), name)
    End Function

    <Fact>
    Public Sub FormShowsTheElementAndSaveWritesEditsBack()
        ' The combo's list source is a comma-separated list; changing its selection from
        ' "Proposed" to "Approved" is what changes the status.
        Dim status = Cd("combobox", "element.Status", 100)
        status.ComboListSource = "Proposed,Approved"
        el.Notes = "Hi" : el.Update()
        ' Alias and Stereotype are marked read-only. The trailing "True|True" of the expected
        ' string checks both boxes, the rich text box through its inner rtb.
        Dim readOnlyBoxes() As ControlDefinition = {Cd("textbox", "element.Alias", 170), Cd("richtextbox", "element.Stereotype", 200)}
        For Each box As ControlDefinition In readOnlyBoxes : box.isReadOnly = True : Next
        AddForm(Cd("textbox", "element.Name"), Cd("textbox", "TV.Owner", 40), Cd("checkbox", "TV.Done", 70, "False"), status, Cd("listview", "lvAttributes", 130),
                Cd("richtextbox", "element.Notes", 230), readOnlyBoxes(0), readOnlyBoxes(1))
        ' Filled before any edit is made, so it records the values the form loaded from the
        ' element.
        Dim shown As String = ""
        Assert.True(Present(el, Sub(f)
                                    Dim notes = DirectCast(C(f, "element.Notes"), FG_RichTextBox).rtb
                                    shown = String.Join("|", C(f, "element.Name").Text, C(f, "TV.Owner").Text, DirectCast(C(f, "TV.Done"), CheckBox).Checked,
                                                        DirectCast(C(f, "element.Status"), ComboBox).SelectedItem, Rows(f, "lvAttributes"), notes.Text.Trim,
                                                        DirectCast(C(f, "element.Alias"), TextBox).ReadOnly, DirectCast(C(f, "element.Stereotype"), FG_RichTextBox).rtb.ReadOnly)
                                    ' Notes are edited through the inner rtb, the same control
                                    ' they were read from.
                                    C(f, "element.Name").Text = "Logon" : C(f, "TV.Owner").Text = "Bob" : notes.Text = "Bye"
                                    DirectCast(C(f, "TV.Done"), CheckBox).Checked = True
                                    DirectCast(C(f, "element.Status"), ComboBox).SelectedItem = "Approved"
                                    Click(f, "Save")
                                End Sub))
        ' The order follows the join: name, Owner tag, Done unchecked from its "False" default,
        ' status, attribute rows, notes, then the two read-only flags.
        Assert.Equal("Login|Ann|False|Proposed|Id|Hi|True|True", shown)
        Dim saved = r.GetElementByID(el.ElementID)
        ' Done had no tagged value before; saving the checked box creates it with the text "True".
        Assert.Equal({"Logon", "Approved", "Bob", "True"}, {saved.Name, saved.Status, Tag("Owner"), Tag("Done")})
        Assert.Contains("Bye", saved.Notes)
    End Sub

    <Fact>
    Public Sub GenFileOpensInItsConfiguredProgramByDoubleClickAndByTheMenu()
        ' The directory and file names contain spaces, and the script records its argument count.
        ' A "1:" in the output shows the whole path arrived as one argument.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "gen file " & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Dim genFile As String = Path.Combine(dir, "my notes.txt"), output As String = Path.Combine(dir, "opened")
        File.WriteAllText(genFile, "")
        ' Maps "txt" to a shell script. On each call it appends "argument count:first argument" to
        ' the output file.
        programs("txt") = Path.Combine(dir, "record.sh")
        File.WriteAllText(programs("txt"), "#!/bin/sh" & vbLf & "echo ""$#:$1"" >> """ & output & """" & vbLf)
        ' The script has to be executable before it can be started. This needs a Unix-like system
        ' with chmod and /bin/sh.
        Process.Start("chmod", "+x """ & programs("txt") & """").WaitForExit()
        el.Genfile = genFile : el.Update()
        AddForm(Cd("textbox", "element.Genfile"))
        Present(el, Sub(f)
                        Dim box As Control = C(f, "element.Genfile")
                        ' OnDoubleClick and OnMouseDown are protected members of Control. They are
                        ' invoked through reflection to raise the events as real input would.
                        Dim raise = Sub(name As String, args As EventArgs) GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {args})
                        raise("OnDoubleClick", EventArgs.Empty)
                        ' A right-button press comes first, as when a user opens the context menu;
                        ' the test then clicks the menu's second item to open the file.
                        raise("OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0))
                        box.ContextMenu.MenuItems(1).PerformClick()
                        Click(f, "Cancel")
                    End Sub)
        ' The program runs in its own process, so the output file is polled until it has both
        ' lines, for at most ten seconds.
        Dim deadline As Date = Now.AddSeconds(10)
        While (Not File.Exists(output) OrElse File.ReadAllLines(output).Length < 2) AndAlso Now < deadline
            Threading.Thread.Sleep(100)
        End While
        ' Two identical lines are expected, one from the double-click and one from the menu, each
        ' with a single argument that is the full path.
        Assert.Equal({"1:" & genFile, "1:" & genFile}, File.ReadAllLines(output))
    End Sub

    <Fact>
    Public Sub EmptyMandatoryFieldBlocksTheSaveAndCancelWritesNothing()
        ' Alias is used because el starts with "A1"; once the field is cleared, the mandatory
        ' check has to stop the save.
        Dim [alias] = Cd("textbox", "element.Alias", 40)
        [alias].Mandatory = True
        AddForm(Cd("textbox", "element.Name"), [alias])
        Dim box As String = "", stillOpen As Boolean
        ' The steps handle three windows in turn. First the form: the alias is cleared and Save is
        ' clicked. Next the message box: its title is recorded and it is closed. Last the form
        ' again: it must still be an FG_Form, and it is cancelled after a name edit.
        Present(el, Sub(f)
                        C(f, "element.Alias").Text = ""
                        Click(f, "Save")
                    End Sub,
                Sub(f)
                    box = f.Text
                    f.Close()
                End Sub,
                Sub(f)
                    stillOpen = TypeOf f Is FG_Form
                    ' Cancel discards this name change, so the stored element still reads "Login"
                    ' and "A1".
                    C(f, "element.Name").Text = "Logon"
                    Click(f, "Cancel")
                End Sub)
        Assert.Equal("eaForms - Mandatory fields require inputs", box)
        Assert.True(stillOpen)
        Dim saved = r.GetElementByID(el.ElementID)
        Assert.Equal({"Login", "A1"}, {saved.Name, saved.Alias})
    End Sub

    <Fact>
    Public Sub ElementNoDefinitionMatchesGetsTheGenericForm()
        ' The only form is for Class elements, so the Actor below matches nothing and the
        ' controller falls back to the generic definition.
        AddForm(Cd("textbox", "element.Name"))
        Dim title As String = ""
        ' Present returns True here, so a generic form counts as shown.
        Assert.True(Present(NewElement("User", "Actor"), Sub(f)
                                                             title = f.Text
                                                             Click(f, "Cancel")
                                                         End Sub))
        Assert.Equal("Generic", title)
    End Sub

    <Fact>
    Public Sub DataGridSitsAtItsPlaceWithTheIDColumnHidden()
        ' A grid that lists the element's attributes, with one column of type "DGTB" bound to
        ' attribute.Name.
        Dim grid = Cd("datagrid", "Attributes", 40)
        grid.DGDefinition = New FDCD.DGDefinition("Attributes", "", New ArrayList From {New FDCD.DGtriplets With {.ElementType = "Attribute"}},
                                                  New ArrayList From {New FDCD.DGColumn With {.ColumnName = "Name", .DataField = "attribute.Name", .columnType = "DGTB"}})
        AddForm(grid)
        Dim shown As String = ""
        Present(el, Sub(f)
                        Dim g = DirectCast(C(f, "Attributes"), DataGridView)
                        ' Column 0 is the hidden ID column, so the Name value is in Cells(1). X 10
                        ' comes from Cd and Y 40 from the argument.
                        shown = String.Join("|", g.Location, g.Columns(0).Visible, g.Rows(0).Cells(1).Value)
                        Click(f, "Cancel")
                    End Sub)
        Assert.Equal("{X=10,Y=40}|False|Id", shown)
    End Sub

    <Fact>
    Public Sub JScriptButtonRunsAgainstTheElement()
        ' For a button, the default value holds the script: the first line names the language and
        ' the rest is code. Its main sets Alias from Name and calls Update itself.
        AddForm(Cd("button", "Run script", 40, "JScript" & vbCrLf & "function main() { Element.Alias = 'by ' + Element.Name; Element.Update(); return 1; }"))
        ' The script runs while the form is open, and the second step cancels the form. The alias
        ' still persists because the script stored the element itself.
        Present(el, Sub(f) Click(f, "Run script"), Sub(f) Click(f, "Cancel"))
        Assert.Equal("by Login", r.GetElementByID(el.ElementID).Alias)
    End Sub

    <Fact>
    Public Sub SqlListViewListsTheElementsItsQueryReturns()
        ' Login and Logout match the query's 'Log%' and Other does not; "order by Name" fixes the
        ' expected order "Login,Logout".
        Dim logout = NewElement("Logout") : NewElement("Other")
        ' For a SQL list view, the default value is the query. It returns ea_guid values, and the
        ' list shows the elements they identify.
        AddForm(Cd("listview", "lvSQL", 10, "select ea_guid from t_object where Name like 'Log%' order by Name"))
        Dim listed As String = "", emptied As String = "?"
        Present(el, Sub(f)
                        listed = Rows(f, "lvSQL")
                        ' When the query returns nothing any more, a refresh empties the list.
                        el.Name = "In" : el.Update() : logout.Name = "Out" : logout.Update()
                        DirectCast(C(f, "lvSQL"), FG_lvSQL).refreshControl()
                        emptied = Rows(f, "lvSQL")
                        Click(f, "Cancel")
                    End Sub)
        Assert.Equal("Login,Logout", listed)
        Assert.Equal("", emptied)
    End Sub

    <Fact>
    Public Sub AddAttributeButtonAddsTheAttributeFromFrmAttribute()
        ' The button opens a modal frmAttribute; after its Update, the list view shows the new
        ' attribute after the existing "Id".
        AddForm(Cd("button", "Add Attribute", 40), Cd("listview", "lvAttributes", 70))
        Dim listed As String = ""
        Present(el, Sub(f) Click(f, "Add Attribute"),
                Sub(f)
                    Dim a = DirectCast(f, frmAttribute)
                    a.tbName.Text = "Code" : a.tbType.Text = "string"
                    a.btUpdate.PerformClick()
                End Sub,
                Sub(f)
                    listed = Rows(f, "lvAttributes")
                    Click(f, "Cancel")
                End Sub)
        ' The existing attribute is listed first, then the added one.
        Assert.Equal("Id,Code", listed)
        Dim code = r.GetElementByID(el.ElementID).Attributes.GetByName("Code")
        Assert.Equal("string", code.Type)
    End Sub

    <Fact>
    Public Sub LockCheckBoxLocksTheElement()
        ' A checkbox bound to element.Locked, starting unchecked.
        AddForm(Cd("textbox", "element.Name"), Cd("checkbox", "element.Locked", 40, "False"))
        Dim lockedNow As Boolean
        Present(el, Sub(f)
                        ' Set as a click does: under Mono setting Checked raises no CheckStateChanged.
                        DirectCast(C(f, "element.Locked"), CheckBox).CheckState = CheckState.Checked
                        ' Read before Cancel is clicked, so the assertion shows the lock is
                        ' written as soon as the state changes, not on Save.
                        lockedNow = r.GetElementByID(el.ElementID).Locked
                        Click(f, "Cancel")
                    End Sub)
        Assert.True(lockedNow)
    End Sub

    <Fact>
    Public Sub NextPackageWithAnInvalidTargetLeavesTheFormOpen()
        ' A Next Package button keeps its target package GUID in the default value; a new random
        ' GUID in brace form matches no package.
        AddForm(Cd("button", "Next Package", 40, Guid.NewGuid.ToString("B")))
        Dim stillOpen As Boolean
        ' The second window is the message about the target.
        Present(el, Sub(f) Click(f, "Next Package"),
                Sub(f) f.Close(),
                Sub(f)
                    ' After the message is closed, the topmost modal window is still the form, so
                    ' the button did not close it.
                    stillOpen = TypeOf f Is FG_Form
                    Click(f, "Cancel")
                End Sub)
        Assert.True(stillOpen)
    End Sub

    <Fact>
    Public Sub NextFormWithNoMatchingDefinitionOpensTheGenericForm()
        ' No target is given in the default value, so the controller asks whether to use the
        ' generic form.
        AddForm(Cd("button", "Next Form", 40))
        Dim title As String = ""
        ' Yes to the question whether to use the generic form.
        Present(el, Sub(f) Click(f, "Next Form"),
                Sub(f) f.DialogResult = DialogResult.Yes,
                Sub(f)
                    ' If the third window is not an FG_Form, the title stays empty and the
                    ' assertion below fails instead of a cast throwing.
                    If TypeOf f Is FG_Form Then title = DirectCast(f, FG_Form).FG_FormPanel._FD.Name
                    f.Close()
                End Sub)
        Assert.Equal("Generic", title)
    End Sub

    <Fact>
    Public Sub AddOwnedElementButtonSavesTheChosenStereotype()
        ' The button opens frmAddElement; the step fills in its name, type and stereotype and then
        ' presses Add.
        AddForm(Cd("button", "Add owned element", 40))
        Present(el, Sub(f) Click(f, "Add owned element"),
                Sub(f)
                    Dim a = DirectCast(f, frmAddElement)
                    a.tbName.Text = "Part" : a.cbElementType.Text = "Class" : a.cbElementStereotype.Text = "entity"
                    a.btAdd.PerformClick()
                End Sub,
                Sub(f) Click(f, "Cancel"))
        ' The new element is looked up by name among el's child elements, so it must have been
        ' created under el.
        Assert.Equal("entity", r.GetElementByID(el.ElementID).Elements.GetByName("Part").Stereotype)
    End Sub
End Class

