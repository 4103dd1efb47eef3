' Fills a list view with repository items picked by a SQL query stored as the control definition's
' default value, and opens an element's form when its row is double-clicked. populatelv runs that
' query and collects each row's ea_guid. It asks getObjectType which table the GUID belongs to,
' then loads the object through the matching GetXxxByGuid call and adds a row of ID, type text,
' name and converted notes. The constructor, refreshControl and the double-click handler all
' rebuild the list through populatelv. The double-click handler relies on the type text written by
' populatelv to tell elements and packages apart from connectors, attributes and operations.
Imports EA
Imports System.Collections.Generic
Imports VelriNex.TypeConversions

Class FG_lvSQL
    Inherits FG_ListView
    Implements I_FG_Control

    ''' <summary>
    ''' Kinds of repository object a GUID can resolve to; getObjectType returns None when no table
    ''' lookup matches or when a lookup throws.
    ''' </summary>
    Enum eaObjectType
        None = 0
        Element = 1
        Package = 2
        Connector = 3
        Attribute = 4
        Method = 5
    End Enum

    ''' <summary>
    ''' Column headers and widths handed to ColumnSettings in the constructor; the two arrays are
    ''' paired by index.
    ''' </summary>
    Dim ColumnName() As String = {"Name", "Description"}
    Dim ColumnWidths() As Integer = {30, 70}

    Private Property myName As String Implements I_FG_Control.Name

    Friend Overloads Sub dispose() Implements I_FG_Control.dispose
        MyBase.dispose()
    End Sub

    ''' <summary>
    ''' ColumnSettings must be set before initListView runs, and the list is filled before the
    ''' double-click handler is attached; any exception during setup is reported and the control is
    ''' left as far as it got.
    ''' </summary>
    Public Sub New(ByRef pPanel As FG_Panel, ByVal pCD As eaFormsLibrary.ControlDefinition, ByVal pToolTip As System.Windows.Forms.ToolTip)
        MyBase.New(pPanel, pCD, pToolTip)
        Try
            Me.Name = pCD.Name
            Me.ColumnSettings = New eaFormsGenerator.ColumnSettings(ColumnName, ColumnWidths)
            Me.initListView(0, 10)
            Me.populatelv()
            AddHandler Me.DoubleClick, AddressOf ListViewDoubleClickEvents
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Nothing from this list is written back to the element, and the method always returns True.
    ''' </summary>
    Friend Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Try
            Return True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Runs the stored SQL again, so the rows show the repository as it is at the moment of the
    ''' refresh.
    ''' </summary>
    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl
        Try
            Me.populatelv()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub populatelv()
        Try
            ' The SQL text comes from the control definition's DefaultValue, and the repository
            ' returns the result as XML with one <Row> block per record.
            Dim sqlText As String = myCD.DefaultValue
            Dim xmlValue As String = FG_Panel.FG_PanelRepository.SQLQuery(sqlText)
            Dim itemPosition As Integer = 1
            Dim subItem As System.Windows.Forms.ListViewItem
            Dim listGuids As New ArrayList
            ' Only the first ea_guid inside each row is kept, so the query must select a column
            ' named ea_guid for any row to appear.
            For Each rowValue As String In findTextBetween(xmlValue, "<Row>", "</Row>")
                listGuids.Add(findFirstTextBetween(rowValue, "<ea_guid>", "</ea_guid>"))
            Next
            ' An empty result still clears the old items, so a refresh never leaves earlier rows
            ' behind.
            If listGuids.Count < 1 Then
                Items.Clear()
                Exit Sub
            End If
            Dim tmpElement As EA.Element = Nothing
            Dim tmpID As Integer = 0
            Items.Clear()
            For counter As Integer = 0 To listGuids.Count - 1
                Dim tmpGUID As String = listGuids(counter)
                ' Each GUID triggers between one and four further SQL queries in getObjectType
                ' before the object is fetched; a GUID classified as None matches no Case and adds
                ' no row.
                Select Case getObjectType(FG_Panel.FG_PanelRepository, tmpGUID)
                    Case eaObjectType.Element
                        Dim element As EA.Element = FG_Panel.FG_PanelRepository.GetElementByGuid(tmpGUID)
                        If Not element Is Nothing Then
                            ' The first cell holds the numeric ID, not the GUID; the double-click
                            ' handler parses it back with CInt and looks it up with
                            ' GetElementByID.
                            subItem = Me.Items.Add(element.ElementID)
                            subItem.SubItems.Add(element.Type)
                            subItem.SubItems.Add(element.Name)
                            subItem.SubItems.Add(VelriNex.TypeConversions.ConvertEA2TXT(FG_Panel.FG_PanelRepository, element.Notes))
                            itemPosition += 1
                        End If
                    Case eaObjectType.Package
                        ' Packages are fetched as elements by GUID, matching the t_object row that
                        ' getObjectType found, so the type cell holds the element's Type.
                        Dim packageElement As EA.Element = FG_Panel.FG_PanelRepository.GetElementByGuid(tmpGUID)
                        If Not packageElement Is Nothing Then
                            subItem = Me.Items.Add(packageElement.ElementID)
                            subItem.SubItems.Add(packageElement.Type)
                            subItem.SubItems.Add(packageElement.Name)
                            subItem.SubItems.Add(VelriNex.TypeConversions.ConvertEA2TXT(FG_Panel.FG_PanelRepository, packageElement.Notes))
                            itemPosition += 1
                        End If
                    Case eaObjectType.Connector
                        Dim connector As EA.Connector = FG_Panel.FG_PanelRepository.GetConnectorByGuid(tmpGUID)
                        If Not connector Is Nothing Then
                            subItem = Me.Items.Add(connector.ConnectorID)
                            ' The 'Connector: ' prefix, like the literal 'Attribute' and
                            ' 'Operation' texts below, is what the double-click handler tests to
                            ' skip non-element rows. Their IDs come from other tables and can
                            ' equal an element ID, so these texts must stay in step with that
                            ' handler.
                            subItem.SubItems.Add("Connector: " & connector.Type)
                            subItem.SubItems.Add(connector.Name)
                            subItem.SubItems.Add(VelriNex.TypeConversions.ConvertEA2TXT(FG_Panel.FG_PanelRepository, connector.Notes))
                            itemPosition += 1
                        End If
                    Case eaObjectType.Attribute
                        Dim attribute As EA.Attribute = FG_Panel.FG_PanelRepository.GetAttributeByGuid(tmpGUID)
                        If Not attribute Is Nothing Then
                            subItem = Me.Items.Add(attribute.AttributeID)
                            subItem.SubItems.Add("Attribute")
                            subItem.SubItems.Add(attribute.Name)
                            subItem.SubItems.Add(VelriNex.TypeConversions.ConvertEA2TXT(FG_Panel.FG_PanelRepository, attribute.Notes))
                            itemPosition += 1
                        End If
                    Case eaObjectType.Method
                        Dim Method As EA.Method = FG_Panel.FG_PanelRepository.GetMethodByGuid(tmpGUID)
                        If Not Method Is Nothing Then
                            subItem = Me.Items.Add(Method.MethodID)
                            subItem.SubItems.Add("Operation")
                            subItem.SubItems.Add(Method.Name)
                            subItem.SubItems.Add(VelriNex.TypeConversions.ConvertEA2TXT(FG_Panel.FG_PanelRepository, Method.Notes))
                            itemPosition += 1
                        End If
                End Select
            Next
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Probes t_object, t_connector, t_attribute and t_operation in that order and returns the kind
    ''' for the first table holding a row whose ea_guid equals pGUID exactly. For t_object the
    ''' Object_Type column decides: 'Package' gives Package and any other value gives Element. A
    ''' GUID found in none of the four tables yields None.
    ''' </summary>
    Private Function getObjectType(ByVal pRepository As EA.Repository, ByVal pGUID As String) As eaObjectType
        Try
            ' Single quotes are doubled so the GUID can sit inside the quoted SQL literal, e.g.
            ' ab'c becomes ab''c; the comparisons below still use the unescaped pGUID.
            Dim safeGUID As String = Replace(pGUID, "'", "''")
            Dim sqlString As String = "select ea_guid, Object_Type, Object_ID from t_object where ea_guid='" & safeGUID & "'"
            Dim xmlValue As String = FG_Panel.FG_PanelRepository.SQLQuery(sqlString)
            Dim objGuid As String
            For Each rowValue As String In findTextBetween(xmlValue, "<Row>", "</Row>")
                objGuid = findFirstTextBetween(rowValue, "<ea_guid>", "</ea_guid>")
                ' The string comparison repeats the WHERE test on the returned XML, so a row only
                ' counts if its ea_guid text matches exactly.
                If objGuid = pGUID Then
                    If (findFirstTextBetween(rowValue, "<Object_Type>", "</Object_Type>") = "Package") Then
                        Return eaObjectType.Package
                    Else
                        Return eaObjectType.Element
                    End If
                End If
            Next

            sqlString = "select ea_guid, Connector_Type  from t_connector where ea_guid='" & safeGUID & "'"
            xmlValue = FG_Panel.FG_PanelRepository.SQLQuery(sqlString)
            ' The loop is skipped when the XML holds no <Row>, that is, when the table has no
            ' record with this GUID.
            If xmlValue.Contains("<Row>") Then
                For Each rowValue As String In findTextBetween(xmlValue, "<Row>", "</Row>")
                    objGuid = findFirstTextBetween(rowValue, "<ea_guid>", "</ea_guid>")
                    If objGuid = pGUID Then
                        Return eaObjectType.Connector
                    End If
                Next
            End If

            sqlString = "select ea_guid, Type from t_attribute where ea_guid='" & safeGUID & "'"
            xmlValue = FG_Panel.FG_PanelRepository.SQLQuery(sqlString)
            If xmlValue.Contains("<Row>") Then
                For Each rowValue As String In findTextBetween(xmlValue, "<Row>", "</Row>")
                    If findFirstTextBetween(rowValue, "<ea_guid>", "</ea_guid>") = pGUID Then
                        Return eaObjectType.Attribute
                    End If
                Next
            End If

            sqlString = "select ea_guid, Object_ID, Type from t_operation where ea_guid='" & safeGUID & "'"
            xmlValue = FG_Panel.FG_PanelRepository.SQLQuery(sqlString)
            If xmlValue.Contains("<Row>") Then
                For Each rowValue As String In findTextBetween(xmlValue, "<Row>", "</Row>")
                    If findFirstTextBetween(rowValue, "<ea_guid>", "</ea_guid>") = pGUID Then
                        Return eaObjectType.Method
                    End If
                Next
            End If

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return eaObjectType.None
    End Function

    ''' <summary>
    ''' Reads the ID and type text from the first two cells of the first selected row. Only rows
    ''' whose type text is not a connector, attribute or operation label are looked up as elements.
    ''' For an element, FG_Controller first gets a chance to open its own form; if
    ''' FormGenerateRequestFromInForm returns False, a frmGeneric dialog is shown modally and then
    ''' disposed. The list is rebuilt afterwards whether or not anything was opened.
    ''' </summary>
    Sub ListViewDoubleClickEvents(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' sender is late-bound; with nothing selected, item(0) throws and the Catch reports
            ' it.
            Dim selectedSubItems As Object = sender.Items(sender.selectedindices.item(0)).subitems
            Dim tmpStr1 As String = selectedSubItems.item(0).text
            Dim tmpStr2 As String = selectedSubItems.item(1).text
            Dim tmpElement As EA.Element = Nothing
            If Not (tmpStr2.StartsWith("Connector: ") OrElse tmpStr2 = "Attribute" OrElse tmpStr2 = "Operation") Then tmpElement = FG_Panel.FG_PanelRepository.GetElementByID(CInt(tmpStr1))
            If Not tmpElement Is Nothing Then
                Dim fgController As New FG_Controller(FG_Panel.FG_PanelRepository, True)
                If Not fgController.FormGenerateRequestFromInForm(tmpElement) Then
                    Dim f As New frmGeneric(FG_Panel.FG_PanelRepository, tmpElement)
                    ' The dialog result is not inspected; the refresh below runs in every case.
                    Dim r As System.Windows.Forms.DialogResult = f.ShowDialog
                    f.Dispose()
                End If
            End If
            Me.populatelv()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Double click of SQL list item ", ex.ToString)
        End Try
    End Sub

End Class
