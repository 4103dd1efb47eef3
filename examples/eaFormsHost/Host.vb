''' <summary>
''' An example host that does EA's part for the add-in, and no more: it opens a model file in the
''' EA stand-in, creates the add-in's entry class by its name, calls its EA_* methods, shows the
''' model as a tree and the add-in's menu, and on closing saves the model.
''' Start: MONO_IOMAP=all xvfb-run -a mono eaFormsHost.exe SampleModel.xml
''' </summary>
Module Host
    Private Const AddInClass As String = "eaForms.eaFormsAddIn, eaForms"
    Private Const MenuLocation As String = "MainMenu"
    Private repository As New EA.Repository
    Private addIn As Object

    Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Dim modelFile As String = If(args.Length > 0, args(0), "SampleModel.xml")
        repository.OpenFile(modelFile)
        addIn = Activator.CreateInstance(Type.GetType(AddInClass, True))
        addIn.EA_Connect(repository)
        addIn.EA_FileOpen(repository)

        Dim window As New Form With {.Text = "eaForms example host - " & modelFile, .Width = 800, .Height = 600}
        Dim tree As New TreeView With {.Dock = DockStyle.Fill}
        For Each model As EA.Package In repository.Models
            tree.Nodes.Add(packageNode(model))
        Next
        tree.ExpandAll()
        ' A selection is the repository's context item (a package also its tree-selected package); a
        ' double-clicked diagram that the add-in leaves to EA opens as the current diagram.
        AddHandler tree.AfterSelect, Sub(s, e)
                                         repository.ShowInProjectView(e.Node.Tag(2))
                                         addIn.EA_OnContextItemChanged(repository, e.Node.Tag(0), e.Node.Tag(1))
                                     End Sub
        AddHandler tree.NodeMouseDoubleClick, Sub(s, e)
                                                  If Not addIn.EA_OnContextItemDoubleClicked(repository, e.Node.Tag(0), e.Node.Tag(1)) AndAlso e.Node.Tag(1) = EA.ObjectType.otDiagram Then repository.OpenDiagram(e.Node.Tag(2).DiagramID)
                                              End Sub

        Dim menuBar As New MenuStrip
        Dim rootName As String = CStr(addIn.EA_GetMenuItems(repository, MenuLocation, ""))
        Dim root As New ToolStripMenuItem(rootName.TrimStart("-"c))
        root.DropDownItems.Add("")
        AddHandler root.DropDownOpening, Sub() fillMenu(root, rootName)
        menuBar.Items.Add(root)
        window.Controls.Add(tree)
        window.Controls.Add(menuBar)
        window.MainMenuStrip = menuBar
        AddHandler window.FormClosing, Sub()
                                           addIn.EA_FileClose(repository)
                                           addIn.EA_Disconnect()
                                           repository.CloseFile()
                                       End Sub
        Application.Run(window)
    End Sub

    Private Sub fillMenu(ByVal root As ToolStripMenuItem, ByVal rootName As String)
        root.DropDownItems.Clear()
        For Each itemName As String In addIn.EA_GetMenuItems(repository, MenuLocation, rootName)
            Dim isEnabled As Boolean = True
            Dim isChecked As Boolean = False
            addIn.EA_GetMenuState(repository, MenuLocation, rootName, itemName, isEnabled, isChecked)
            Dim item As New ToolStripMenuItem(itemName) With {.Enabled = isEnabled, .Checked = isChecked}
            AddHandler item.Click, Sub() addIn.EA_MenuClick(repository, MenuLocation, rootName, itemName)
            root.DropDownItems.Add(item)
        Next
    End Sub

    Private Function packageNode(ByVal package As EA.Package) As TreeNode
        Dim node As New TreeNode(package.Name) With {.Tag = New Object() {package.PackageGUID, EA.ObjectType.otPackage, package}}
        For Each child As EA.Package In package.Packages
            node.Nodes.Add(packageNode(child))
        Next
        For Each diagram As EA.Diagram In package.Diagrams
            node.Nodes.Add(New TreeNode(diagram.Name) With {.Tag = New Object() {diagram.DiagramGUID, EA.ObjectType.otDiagram, diagram}})
        Next
        For Each element As EA.Element In package.Elements
            Dim elementNode As TreeNode = node.Nodes.Add(element.Name)
            elementNode.Tag = New Object() {element.ElementGUID, EA.ObjectType.otElement, element}
            For Each connector As EA.Connector In element.Connectors
                If connector.ClientID = element.ElementID Then
                    elementNode.Nodes.Add(New TreeNode(connector.Type & " " & connector.Name) With {.Tag = New Object() {connector.ConnectorGUID, EA.ObjectType.otConnector, connector}})
                End If
            Next
        Next
        Return node
    End Function
End Module
