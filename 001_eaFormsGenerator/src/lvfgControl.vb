' Provides two list-view controls for a generated form panel, each filled from the EA repository
' element shown by its owning FG_Panel. FG_lvElements lists the panel element's child elements, or
' a package's elements when that element is a package. FG_lvLinks lists the elements at the far
' end of the element's connectors, optionally filtered by connector stereotype. Both put the
' listed element's ID in each row's item text, which the double-click handler reads back to open
' that element through FG_Controller. After a successful edit each control refills itself and asks
' its parent FG_Panel to refresh.
Imports EA
Imports VelriNex
Friend Class FG_lvElements
    Inherits FG_ListView
    Implements I_FG_Control
    ''' <summary>
    ''' Header texts and widths are handed together to ColumnSettings and pair up by index.
    ''' </summary>
    Private ColumnName As String() = {"Name", "Description"}
    Private ColumnWidths As Integer() = {30, 70}

    ''' <summary>
    ''' Columns are configured and the view initialised before the first fill. The double-click
    ''' handler is attached last, so it is wired only if the earlier steps didn't throw.
    ''' </summary>
    Public Sub New(ByRef pPanel As FG_Panel, ByVal pCD As eaFormsLibrary.ControlDefinition, ByVal pToolTip As ToolTip)
        MyBase.New(pPanel, pCD, pToolTip)
        Try
            Name = pCD.Name
            ColumnSettings = New ColumnSettings(ColumnName, ColumnWidths)
            initListView(0, 0)
            populatelv()
            AddHandler DoubleClick, AddressOf ListViewDoubleClickEvents
        Catch ex As System.Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

#Region "Interface implementations"
    ''' <summary>
    ''' Backs I_FG_Control.Name; the constructor sets the inherited control Name, not this property.
    ''' </summary>
    Private Property myName As String Implements I_FG_Control.Name

    ''' <summary>
    ''' Always reports success, because the list only displays the repository's children and writes
    ''' nothing back to the element.
    ''' </summary>
    Friend Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement

        Try
            Return True
        Catch ex As System.Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Re-reads the repository, so the rows reflect changes made since the last fill.
    ''' </summary>
    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl
        Try
            Call populatelv()
        Catch ex As System.Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Satisfies I_FG_Control.dispose by handing straight to the base class's dispose.
    ''' </summary>
    Friend Overloads Sub dispose() Implements I_FG_Control.dispose
        Call MyBase.dispose()
    End Sub
#End Region

    ''' <summary>
    ''' Fills one row per element: the item text holds the ElementID, followed by sub-items for
    ''' type, name and converted notes. If an exception is thrown partway through, the rows already
    ''' added stay in the list.
    ''' </summary>
    Private Sub populatelv()
        Dim lCount As Integer = 0
        Dim lvCounter As Integer = 1
        Dim lIC As Integer
        Dim theGUID As String = ""
        Try

            ' Clearing first makes each call a full rebuild rather than an append.
            Items.Clear()
            ' A package is looked up again by its GUID so that its own Elements collection is
            ' listed. Any other element lists its nested Elements instead.
            If (myPanel.Element.Type = "Package") Then
                Dim pkg As EA.Package = FG_Panel.FG_PanelRepository.GetPackageByGuid(myPanel.Element.ElementGUID)

                lCount = pkg.Elements().Count
                For lIC = 0 To lCount - 1

                    ' Reset on each pass, so that a failure report names the GUID of the element
                    ' being read. If GetAt itself throws, the GUID is still empty and the report
                    ' says no element was found.
                    theGUID = ""
                    Dim EL As EA.Element = pkg.Elements.GetAt(lIC)
                    If EL IsNot Nothing Then
                        theGUID = EL.ElementGUID
                        ' The ID is stored as the item text because the double-click handler
                        ' parses it back with CInt to fetch the element.
                        Dim theItems = Items.Add(EL.ElementID.ToString)
                        theItems.SubItems.Add(EL.Type.ToString)
                        theItems.SubItems.Add(EL.Name)
                        ' Notes pass through TypeConversions before display instead of being shown
                        ' as stored.
                        theItems.SubItems.Add(TypeConversions.ConvertEA2TXT(FG_Panel.FG_PanelRepository, EL.Notes))
                        lvCounter += 1
                    End If

                Next
            Else
                lCount = myPanel.Element.Elements.Count
                For lIC = 0 To lCount - 1

                    theGUID = ""
                    Dim EL As EA.Element = myPanel.Element.Elements.GetAt(lIC)

                    If EL IsNot Nothing Then
                        theGUID = EL.ElementGUID
                        Dim theItems = Items.Add(EL.ElementID.ToString)
                        theItems.SubItems.Add(EL.Type.ToString)
                        theItems.SubItems.Add(EL.Name)
                        theItems.SubItems.Add(TypeConversions.ConvertEA2TXT(FG_Panel.FG_PanelRepository, EL.Notes))
                        lvCounter += 1
                    End If

                Next
            End If
        Catch comex As System.Runtime.InteropServices.SEHException
            ' A native fault from the repository gets a detailed message built from the loop index
            ' lIC, the collection count and the last GUID read. Comparing these against the
            ' project browser helps locate the faulty entry.
            Dim msg As String = "Error from EA - usually a rogue element in database, and it is likely that EA will now crash - " & vbNewLine & vbNewLine
            msg &= "Error message " & comex.Message & " Stack trace " & comex.StackTrace & vbNewLine
            msg &= "Method name " & comex.TargetSite.Name & vbNewLine
            msg &= "Base exception " & comex.GetBaseException.Message & vbNewLine

            msg &= "Position in collection = " & lIC.ToString & vbNewLine
            msg &= "Number of elements reported in collection = " & lCount.ToString & vbNewLine
            msg &= "Check if this matches with that seen in the project browser" & vbNewLine
            msg &= "Object GUID {" & theGUID & "}" & vbNewLine & vbNewLine
            Dim extra As String = " No element found"
            ' The extra lookup may fail for the same reason. Its exception is swallowed so the
            ' message box and log still appear.
            Try
                Dim EL As EA.Element = Nothing
                If theGUID <> "" Then EL = FG_Panel.FG_PanelRepository.GetElementByGuid(theGUID)
                If EL IsNot Nothing Then
                    extra = "element name " & EL.Name
                End If
            Catch lookupEx As System.Exception
            End Try
            msg &= extra
            MsgBox(msg, MsgBoxStyle.Critical, "EA INTERNAL ERROR")
            PririLia.VELVIVANLogForm.reportException(" Update elements List View ", comex.ToString)
            PririLia.VELVIVANLogForm.info("Extenal error " & comex.Message & " Stack trace " & comex.StackTrace)
            ' The message and log entries are written first, and the method then leaves with
            ' whatever rows were added before the fault.
            Return
        Catch ex As System.Exception
            PririLia.VELVIVANLogForm.reportException(" Update elements List View " & ex.ToString, "")
        End Try
    End Sub

#Region "Events handlers - Property grid"

    ''' <summary>
    ''' Handles a double click on the listview items.  Uses subitems of ListView to recover the element type
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub ListViewDoubleClickEvents(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            'Reducing code because all this stuff is duplicated in any object that uses a listview with element input
            Dim str_DBL_EID As String = sender.Items(sender.selectedindices.item(0)).subitems.item(0).text()

            ' Subitem 0 of a WinForms ListViewItem is the item text itself, so this is the
            ' ElementID written by populatelv. With no row selected, item(0) throws and the outer
            ' catch logs it.
            Dim elAi As EA.Element = FG_Panel.FG_PanelRepository.GetElementByID(CInt(str_DBL_EID))
            If (elAi IsNot Nothing) Then

                'try using new style process
                Dim myCntrl As FG_Controller = New FG_Controller(FG_Panel.FG_PanelRepository, True)

                'if controller can handle it successfully

                If (myCntrl.FormGenerateRequestFromInForm(elAi) = False) Then
                    ' if not handled successfully go back to the old way of doing this.
                    Dim GF As New frmGeneric(FG_Panel.FG_PanelRepository, elAi)
                    ' The fallback dialog is modal and is disposed as soon as it closes,
                    ' regardless of the result.
                    Dim res As System.Windows.Forms.DialogResult = GF.ShowDialog()
                    GF.Dispose()
                    ' Only OK causes a refill; a cancelled dialog leaves the list and panel as
                    ' they were.
                    If res = System.Windows.Forms.DialogResult.OK Then
                        Call populatelv()
                        ' The panel refresh happens only when the list sits directly inside an
                        ' FG_Panel; any other parent gets just the list refill.
                        If TypeOf sender.Parent() Is eaFormsGenerator.FG_Panel Then
                            Dim myPanel As eaFormsGenerator.FG_Panel = CType(sender.parent(), eaFormsGenerator.FG_Panel)
                            If Not myPanel Is Nothing Then
                                myPanel.RefreshPanel(False)
                            End If
                        End If
                    End If
                Else
                    Call populatelv()
                    If TypeOf sender.Parent() Is eaFormsGenerator.FG_Panel Then
                        Dim myPanel As eaFormsGenerator.FG_Panel = CType(sender.parent(), eaFormsGenerator.FG_Panel)
                        If Not myPanel Is Nothing Then
                            myPanel.RefreshPanel(False)
                        End If
                    End If
                End If
            End If

        Catch ex As System.Exception
            PririLia.VELVIVANLogForm.reportException("ListViewDoubleClickEvents lvelements ", ex.ToString)
        End Try

    End Sub

#End Region
End Class

Friend Class FG_lvLinks
    Inherits FG_ListView
    Implements I_FG_Control
    ''' <summary>
    ''' Five headers and widths, paired by index and each given an equal share.
    ''' </summary>
    Private ColumnName As String() = {"Element Name", "Element stereotype", "Link type", "Link Stereotype", "Description"}
    Private ColumnWidths As Integer() = {20, 20, 20, 20, 20}
    ''' <summary>
    ''' Follows the same order as FG_lvElements: configure columns, initialise, fill, then attach
    ''' the double-click handler.
    ''' </summary>
    Public Sub New(ByRef pPanel As FG_Panel, ByVal pCD As eaFormsLibrary.ControlDefinition, ByVal pToolTip As ToolTip)
        MyBase.New(pPanel, pCD, pToolTip)
        Try
            Name = pCD.Name
            ColumnSettings = New ColumnSettings(ColumnName, ColumnWidths)
            initListView(0, 0)
            populatelv()
            AddHandler DoubleClick, AddressOf ListViewDoubleClickEvents
        Catch ex As System.Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
#Region "Interface implementations"
    Private Property myName As String Implements I_FG_Control.Name

    ''' <summary>
    ''' The connector list is display-only, so there is nothing to save and success is always
    ''' returned.
    ''' </summary>
    Friend Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement

        Try
            Return True
        Catch ex As System.Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
            Return False
        End Try
    End Function
    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl
        Try
            Call populatelv()
        Catch ex As System.Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    Friend Overloads Sub dispose() Implements I_FG_Control.dispose
        Call MyBase.dispose()
    End Sub
#End Region

    ''' <summary>
    ''' Lists one row per connector whose stereotype passes the filter, keyed by the ID of the
    ''' element at its other end.
    ''' </summary>
    Private Sub populatelv()
        Dim lvCounter As Integer = 1
        Try
            Dim lc As Integer
            Dim lIC As Integer
            Dim ElAi As EA.Element
            Dim linkTheID As Integer


            Items.Clear()
            ElAi = Nothing
            linkTheID = 0

            ' The filter comes from the control's list source as comma-separated stereotypes. An
            ' empty source or "<All>" disables filtering.
            Dim listSource As String = myComboListSource
            Dim converted As New System.Collections.ArrayList
            For Each item In TypeConversions.convertCSV2Array(listSource)
                converted.Add(item)

            Next

            lc = myPanel.Element.Connectors.Count
            ' With no connectors, the list is left empty after the clear above.
            If lc < 1 Then Return
            For lIC = 0 To lc - 1

                Dim conn As EA.Connector = myPanel.Element.Connectors.GetAt(lIC)
                ' VB Or does not short-circuit, so Contains is evaluated even when the source is
                ' empty or "<All>". For example, a source of "trace,uses" keeps only connectors
                ' with either of those stereotypes.
                If converted.Contains(conn.Stereotype) = True Or listSource = "" Or listSource = "<All>" Then

                    ' Takes whichever end is not this element. For element 12, a connector from 12
                    ' to 40 gives 40 and one from 7 to 12 gives 7. A self-connector from 12 to 12
                    ' gives 12.
                    linkTheID = conn.ClientID
                    If linkTheID = myPanel.Element.ElementID Then
                        linkTheID = conn.SupplierID()
                    End If

                    ElAi = FG_Panel.FG_PanelRepository.GetElementByID(linkTheID)
                    ' Connectors whose far-end ID does not resolve to an element are skipped
                    ' without a row.
                    If Not ElAi Is Nothing Then
                        ' The far-end element ID goes in the item text, where the double-click
                        ' handler reads it back.
                        Dim theItems = Items.Add(linkTheID.ToString)
                        theItems.SubItems.Add("Links")
                        theItems.SubItems.Add(ElAi.Name)
                        theItems.SubItems.Add(ElAi.Type.ToString)
                        theItems.SubItems.Add(ElAi.Stereotype)
                        theItems.SubItems.Add(CStr(conn.Type))
                        theItems.SubItems.Add(conn.Stereotype)
                        lvCounter += 1
                    End If

                End If
            Next

        Catch ex As System.Exception
            ' Any failure is logged, and the rows added before it stay visible.
            PririLia.VELVIVANLogForm.reportException(" Update links List View ", ex.ToString)
        End Try
    End Sub

#Region "Events handlers - Property grid"

    ''' <summary>
    ''' Handles a double click on the listview items.  Uses subitems of ListView to recover the element type
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub ListViewDoubleClickEvents(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            'Reducing code because all this stuff is duplicated in any object that uses a listview with element input

            Dim str_DBL_EID As String = sender.Items(sender.selectedindices.item(0)).subitems.item(0).text()

            ' New 19 dec 2011.
            If ItemChecks.validElementinModel(FG_Panel.FG_PanelRepository, str_DBL_EID) Then
                ' The ID is checked against the model before GetElementByID, so a stale or removed
                ' element does not reach the controller.
                Dim elAi As EA.Element = FG_Panel.FG_PanelRepository.GetElementByID(CInt(str_DBL_EID))
                'new style 
                Dim cntrl As New FG_Controller(FG_Panel.FG_PanelRepository, True)
                ' Unlike FG_lvElements, there is no frmGeneric fallback here; an element the
                ' controller declines only produces a message.
                If cntrl.FormGenerateRequestFromInForm(elAi) = False Then ' added exclusively now 
                    MsgBox("unable to process this element")
                Else
                    Call populatelv()
                    ' The panel refresh happens only when the direct parent is an FG_Panel.
                    If TypeOf sender.Parent() Is eaFormsGenerator.FG_Panel Then
                        Dim myPanel As eaFormsGenerator.FG_Panel = CType(sender.parent(), eaFormsGenerator.FG_Panel)
                        If Not myPanel Is Nothing Then
                            myPanel.RefreshPanel(False)
                        End If
                    End If
                End If

            End If

        Catch ex As System.Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub

#End Region
End Class
