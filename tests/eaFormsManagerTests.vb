Imports System.IO
Imports System.Collections.Specialized
Imports System.Reflection
Imports eaFormsLibrary
Imports eaFormsManager
Imports eaFormsPanel
Imports RalnoRo
Imports Xunit

' No licence key gives Lite, and FB_Controller then opens no library window, so FM1 is driven
' here through the members FB_Controller calls and those its buttons call.
Public Class eaFormsManagerTests

    ''' <summary>
    ''' Builds an FM1 with no repository. Its settings name the designer file to load (empty for
    ''' none), turn the delete warning off so deleteFD asks nothing, and hold one run-time password,
    ''' "rt-pw" unless one is given. Refreshlist(0) fills the list.
    ''' </summary>
    Private Shared Function newManager(pDesignerFile As String, Optional pPassword As String = "rt-pw") As FM1
        Dim settings As New FB_Settings With {.DesignerFDFilename = pDesignerFile, .WarnBeforeDelete = False}
        settings.RTPWs.Add(pPassword)
        Dim fm As New FM1
        fm.setupInfo(Nothing, settings, New LicenceFunctions)
        fm.Refreshlist(0)
        Return fm
    End Function

    ' On a shown window, where the list keeps its selection, as in EA's add-in window.
    Private Shared Function shownManager(pRepository As EA.Repository) As FM1
        ' Placing FM1 on a shown host form gives it a handle and a visible list.
        Dim fm As New FM1, host As New Form
        host.Controls.Add(fm) : host.Show()
        fm.setupInfo(pRepository, New FB_Settings, New LicenceFunctions)
        Return fm
    End Function

    ''' <summary>
    ''' The tests use the definition that addNewForm returns for every later call.
    ''' </summary>
    Private Shared Function newForm(fm As FM1, pName As String) As FormDefinition
        Dim fd As New FormDefinition With {.Name = pName, .ElementType = "Class"}
        Return fm.addNewForm(fd)
    End Function

    ' Runs the work; each timer tick hands the topmost modal window to the next step.
    Friend Shared Sub Answering(work As Action, ParamArray steps() As Action(Of Form))
        ' Every 100 ms, the tick takes the last open modal form and, while steps remain, queues
        ' the next step on it. A tick with no modal form, or with all steps used, does nothing.
        ' The steps must close or advance their windows, or work never returns.
        Dim i = 0, t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal)
                               ' BeginInvoke runs the step after the tick handler returns, so a
                               ' step that opens another modal window does not block inside the
                               ' handler. i counts the steps already handed out.
                               If f IsNot Nothing AndAlso i < steps.Length Then i += 1 : f.BeginInvoke(steps(i - 1), f)
                           End Sub
        t.Start()
        ' The Finally stops the timer even when work throws, so it cannot drive windows in a later
        ' test.
        Try
            work()
        Finally
            t.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' Joins each row's sub-item texts with commas and the rows with semicolons, for instance
    ''' "Order,Class,&lt;All&gt;,No".
    ''' </summary>
    Private Shared Function rows(fm As FM1) As String
        Return String.Join(";", fm.lvFDs.Items.Cast(Of ListViewItem).Select(
            Function(i) String.Join(",", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))))
    End Function

    <Fact>
    Public Sub WithoutAKeyTheControllerOpensNoLibraryWindow()
        Dim repo As New EA.Repository
        ' Without a key the controller is still created, but it opens no window with this title.
        Assert.NotNull(FB_Controller.getFBController(repo, New LicenceFunctions, New FB_Settings, Nothing))
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) f.Text = "eaForms design library")
        ' The window FB_Controller asks for in developing mode is made from FM1's full name.
        Dim fm As Object = repo.AddWindow("eaForms design library", "eaFormsManager.FM1")
        Assert.IsType(Of FM1)(fm)
        CType(fm, Control).FindForm().Close()
    End Sub

    <Fact>
    Public Sub NewFormsAreListedSavedAndLoadedBack()
        Dim file As String = Path.GetTempFileName()
        Dim fm As FM1 = newManager("")
        ' A new form starts with four controls.
        Assert.Equal(4, newForm(fm, "Order").Controls.Count)
        newForm(fm, "Invoice").Stereotypes.Add("doc")
        ' The stereotype was added after the form was listed, so the list is refreshed to show
        ' "doc".
        fm.Refreshlist(0)
        Assert.Equal("Order,Class,<All>,No;Invoice,Class,doc,No", rows(fm))

        Dim raised As String = ""
        AddHandler fm.RefreshDesignerFileName, Sub(f) raised = f
        ' saveLibrary returns the path it wrote and raises RefreshDesignerFileName with that path.
        Assert.Equal(file, fm.saveLibrary(file, False))
        Assert.Equal(file, raised)
        ' Extra is added after the save; loading the file leaves the list with only the saved
        ' forms.
        newForm(fm, "Extra")
        fm.loadLibrary(file, False)
        Assert.Equal("Order,Class,<All>,No;Invoice,Class,doc,No", rows(fm))
        ' A manager built with the file as its designer file lists the same rows.
        Assert.Equal(rows(fm), rows(newManager(file)))
    End Sub

    <Theory>
    <InlineData(".xml")>
    <InlineData(".eafd")>
    Public Sub ExportForRunTimeIsLoadedByARunTimeStoreWithThePassword(ext As String)
        ' The theory runs once for each extension, and both exported files must be loadable by a
        ' run-time store.
        Dim file As String = Path.GetTempFileName() & ext
        Dim fm As FM1 = newManager("")
        ' Only the activated form ends up in the run-time store.
        fm.FormStore.setFDActive(newForm(fm, "Active"))
        newForm(fm, "Inactive")
        Dim raised As String = ""
        AddHandler fm.RefreshRTFileName, Sub(f) raised = f
        Assert.Equal(file, fm.exportForRunTime(file))
        Assert.Equal(file, raised)

        ' A store in the issued run-time mode with no repository. Only the store holding the
        ' manager's password "rt-pw" gets the form.
        Dim rt As New FS_FormStore(LicenceFunctions.operatingmode.eaFormRT_issued, New StringCollection From {"rt-pw"}, Nothing)
        Assert.Equal(file, rt.LoadFDs(file))
        Assert.Equal("Active", String.Join(",", rt.getListOfFDs().ToArray()))
        Dim other As New FS_FormStore(LicenceFunctions.operatingmode.eaFormRT_issued, New StringCollection From {"other"}, Nothing)
        other.LoadFDs(file)
        Assert.Empty(other.FDs())
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheForm()
        Dim fm As FM1 = newManager("")
        Dim fd As FormDefinition = newForm(fm, "Gone")
        newForm(fm, "Kept")
        ' With WarnBeforeDelete off, deleteFD returns True without asking, and the form leaves
        ' both the store and the list.
        Assert.True(fm.deleteFD(fd))
        Assert.Equal("Kept", String.Join(",", fm.FormStore.getListOfFDs().ToArray()))
        Assert.Equal(1, fm.lvFDs.Items.Count)
    End Sub

    <Fact>
    Public Sub DesignShowsTheControlsAndKeepsAMove()
        Dim fm As FM1 = newManager("")
        Dim fd As FormDefinition = newForm(fm, "Drawn")
        ' designFD returns the designer window; the Finally closes it even when an assertion
        ' fails.
        Dim frm As FB_Form = fm.designFD(fd)
        Try
            Dim panel As FB_Panel = frm.Controls.OfType(Of FB_Panel).Single()
            ' The panel holds one control for each control definition.
            Assert.Equal(fd.Controls.Count, panel.Controls.Count)
            Dim c As Control = panel.Controls(0)
            c.Location = New Point(33, 44)
            ' After SetRedrawFormFlag, the moved control's definition holds the new position and
            ' is still the object in fd.Controls.
            frm.SetRedrawFormFlag()
            Dim cd As ControlDefinition = CType(c, I_FB_Control).myCD
            Assert.Equal({33, 44}, {cd.x, cd.y})
            Assert.Contains(cd, fd.Controls.Cast(Of ControlDefinition))
        Finally
            frm.closeMe()
        End Try
    End Sub

    <Fact>
    Public Sub PreviewShowsTheFormOnTheElementSelectedInTheModel()
        Dim repo As New EA.Repository
        Dim model As EA.Package = repo.Models.AddNew("Model", "") : model.Update()
        Dim el As EA.Element = model.Elements.AddNew("Login", "Class") : el.Update()
        ' Selecting the element in the project view gives the preview the element it shows.
        repo.ShowInProjectView(el)
        Dim fm As FM1 = shownManager(repo)
        newForm(fm, "Shown")
        Dim shown As String = ""
        ' The step closes the preview before reading its title and name box; ?. gives empty text
        ' rather than an exception if the panel or control is missing.
        Answering(AddressOf fm.btPreview.PerformClick, Sub(f)
                                                          f.Close()
                                                          shown = f.Text & "|" & CType(f, eaFormsGenerator.FG_Form).FG_FormPanel?.Controls("element.Name")?.Text
                                                      End Sub)
        Assert.Equal("Preview - Shown|Login", shown)
    End Sub

    <Fact>
    Public Sub CancelInSaveLibraryAndExportWritesNothing()
        Dim file As String = Path.GetTempFileName()
        Dim fm As FM1 = newManager("")
        fm.FormStore.setFDActive(newForm(fm, "Kept"))
        ' Sets the run-time file to the temp file, so an export would write there.
        fm.updatesettings(New FB_Settings With {.RunTimeFDFilename = file})
        ' True makes saveLibrary open a file dialog; closing the dialog cancels, and the call
        ' returns "".
        Answering(Sub() Assert.Equal("", fm.saveLibrary(file, True)), Sub(f) f.Close())
        Answering(AddressOf fm.btExport.PerformClick, Sub(f) f.Close())
        ' The temp file is still empty, so neither the save nor the export wrote anything.
        Assert.Equal(0, New FileInfo(file).Length)
    End Sub

    <Fact>
    Public Sub ChangesMadeInDialogsStayWhenTheMouseCrossesTheDesigner()
        Dim file As String = Path.GetTempFileName()
        ' A shown manager is used so the list keeps the selection that btEditFD needs.
        Dim fm As FM1 = shownManager(New EA.Repository)
        Dim fd As FormDefinition = newForm(fm, "Edited")
        Dim cd As ControlDefinition = CType(fd.Controls(0), ControlDefinition)
        Dim frm As FB_Form = fm.designFD(fd)
        ' Runs a handler of the designer's panel: the mouse leaving it, or its Edit Form menu item.
        Dim onPanel As Action(Of String, Object()) = Sub(m, args) GetType(FB_Panel).GetMethod(m, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm.Controls.OfType(Of FB_Panel).Single(), args)
        ' Each dialog moves the control (as its control editor does) and widens the form.
        Dim edit As Func(Of Integer, Action(Of Form)) = Function(n) Sub(f)
                                                                       cd.x = n : cd.y = n
                                                                       CType(f, afrmFormDefinition).tbFormWidth.Text = CStr(700 + n)
                                                                       CType(f, afrmFormDefinition).btUpdate.PerformClick()
                                                                   End Sub
        Try
            Answering(AddressOf fm.btEditFD.PerformClick, edit(40))
            ' The mouse leaving the panel must not undo what the dialog changed.
            onPanel("OnMouseLeave", {EventArgs.Empty})
            Assert.Equal({40, 40, 740}, {cd.x, cd.y, fd.Width})
            ' A second round through the panel's Edit Form item with n = 60. The library is saved
            ' and reloaded, and must give 60, 60 and 760.
            Answering(Sub() onPanel("menuItemEdit_Click", {Nothing, EventArgs.Empty}), edit(60))
            onPanel("OnMouseLeave", {EventArgs.Empty})
            fm.saveLibrary(file, False)
            Dim saved As FormDefinition = newManager(file).FormStore.FDs()(0)
            Dim savedCD As ControlDefinition = CType(saved.Controls(0), ControlDefinition)
            Assert.Equal({60, 60, 760}, {savedCD.x, savedCD.y, saved.Width})
        Finally
            frm.closeMe()
        End Try
    End Sub

    <Fact>
    Public Sub EditControlsChangesTheChosenTextBoxOfACopiedForm()
        Dim file As String = Path.GetTempFileName()
        Dim fm As FM1 = shownManager(New EA.Repository)
        ' btCopy copies the form selected in the list, giving two forms with one text box each.
        newForm(fm, "Original")
        fm.btCopy.PerformClick()
        ' Starts at -1, so if the step never runs, the zero assertion fails.
        Dim errors As Integer = -1
        ' The text box row is opened as a double-click opens it, and its x and width set as the grid sets them.
        Answering(AddressOf fm.btEditControls.PerformClick, Sub(f)
                                                               Dim cp As frmControlProperties = CType(f, frmControlProperties)
                                                               ' Selects the text box row; the selected row is what
                                                               ' the double-click handler opens.
                                                               cp.lvForms.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(1).Text = "eaformstextbox").Selected = True
                                                               GetType(frmControlProperties).GetMethod("lvforms_DoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cp, {cp.lvForms, EventArgs.Empty})
                                                               ' A double-click inside the grid reports no error.
                                                               errors = PririLia.VELVIVANLogForm.getExeceptionCount()
                                                               GetType(frmControlProperties).GetMethod("pgControl_MouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cp, {cp.pgControl.Controls(0), New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)})
                                                               errors -= PririLia.VELVIVANLogForm.getExeceptionCount()
                                                               For Each p As String In {"x", "width"}
                                                                   ' Sets x and width through TypeDescriptor, as the
                                                                   ' property grid does.
                                                                   ComponentModel.TypeDescriptor.GetProperties(cp.pgControl.SelectedObject)(p).SetValue(cp.pgControl.SelectedObject, 77)
                                                               Next
                                                               cp.btSaveControlCD.PerformClick()
                                                               f.Close()
                                                           End Sub)
        fm.saveLibrary(file, False)
        ' Reloads the saved library: the original form and its copy, each with a single text box.
        ' The {False, True} expected below shows only the second one was changed to 77.
        Dim textBoxes = newManager(file).FormStore.FDs().Cast(Of FormDefinition).Select(Function(fd) fd.Controls.Cast(Of ControlDefinition).Single(Function(c) c.ControlType = "eaformstextbox"))
        Assert.Equal({False, True}, textBoxes.Select(Function(c) c.x = 77 AndAlso c.width = 77))
        Assert.Equal(0, errors)
    End Sub
End Class
