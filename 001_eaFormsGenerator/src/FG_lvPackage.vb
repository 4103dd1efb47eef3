Imports System.Collections.Generic
Imports System.Windows.Forms
Imports EA
Imports PririLia
Imports VelriNex

''' <summary>
''' Lists the sub-packages of the panel's element when that element is a package. The first
''' column of each row holds the sub-package GUID, which the double-click handler reads back.
''' </summary>
Class FG_lvPackage
    Inherits FG_ListView
    Implements I_FG_Control

    Private ColumnName() As String = {"Name", "Description"}
    ''' <summary>
    ''' The second width is whatever remains of 100 after the first, here 30 and 70.
    ''' </summary>
    Private ColumnWidths() As Integer = {30, (100 - 30)}
    'Property Name Control Interface
    Private Property MyName() As String Implements I_FG_Control.Name
    'Method dispose Control Interface
    Friend Overloads Sub dispose() Implements I_FG_Control.dispose
        MyBase.dispose()
    End Sub
    '------------------------------------------------------
    'FG_lvPackage class constructor
    '------------------------------------------------------
    Public Sub New(ByRef pPanel As FG_Panel,
                   ByVal pCD As eaFormsLibrary.ControlDefinition,
                   ByVal pToolTip As ToolTip)
        'call mybase New which loads any controls in the control definition
        MyBase.New(pPanel, pCD, pToolTip)
        Try
            Name = pCD.Name
            ColumnSettings = New ColumnSettings(ColumnName, ColumnWidths)
            initListView(0, 0)
            populatelv()
            AddHandler DoubleClick, AddressOf ListViewDoubleClickEvents


        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)

        End Try
    End Sub
    '------------------------------------------------------
    'FG_lvPackage class update method for changes made
    '------------------------------------------------------
    Friend Function UpdateElement() As Boolean Implements I_FG_Control.UpdateElement
        Try
            Return True

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)

        End Try
        Return False
    End Function
    '------------------------------------------------------
    'FG_lvPackage class method for displaying the control
    'No need to read any values from the element, just display according to the metatype
    '------------------------------------------------------
    Friend Sub refreshControl() Implements I_FG_Control.RefreshControl
        Try
            'Refresh the list view statuses only
            'refresh all the contained packages
            populatelv()

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)

        End Try
    End Sub

    Private Sub populatelv()
        Try
            Dim pkg As Package
            ' Get the current opened package 
            If myPanel.Element.MetaType = "Package" Then
                ' This relies on a package and its element sharing one GUID.
                pkg = FG_Panel.FG_PanelRepository.GetPackageByGuid(myPanel.Element.ElementGUID)
                If Not pkg Is Nothing Then
                    Dim itm As ListViewItem
                    Dim subpkg As Package
                    Dim el As EA.Element
                    Dim packagecount As Integer
                    Dim counter As Integer = 1
                    ' The list is cleared only after the package is found, so a failed lookup
                    ' leaves the old rows in place.
                    Items.Clear()
                    'Add a row for each package in this list
                    packagecount = pkg.Packages.Count
                    For j As Integer = 0 To packagecount - 1
                        ' GetAt takes a Short index, so more than 32767 sub-packages makes
                        ' CShort throw.
                        subpkg = DirectCast(pkg.Packages.GetAt(CShort(j)), Package)
                        itm = Items.Add(subpkg.PackageGUID)
                        itm.SubItems.Add("package")
                        itm.SubItems.Add(subpkg.Name)
                        ' Notes come from the sub-package's element, found by the same GUID.
                        ' If no element is found, the exception stops the remaining rows and
                        ' is logged.
                        el = FG_Panel.FG_PanelRepository.GetElementByGuid(CStr(subpkg.PackageGUID))
                        itm.SubItems.Add(TypeConversions.ConvertEA2TXT(FG_Panel.FG_PanelRepository, el.Notes))
                        counter += 1
                    Next
                End If
            End If
        Catch ie As System.InvalidCastException
            VELVIVANLogForm.reportException(ie.ToString)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub

    Public Sub ListViewDoubleClickEvents(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim columnsting As String
            Dim el As EA.Element
            'Get ea object for selection guid
            columnsting = sender.Items(sender.selectedindices.item(0)).subitems.item(0).text
            el = FG_Panel.FG_PanelRepository.GetElementByGuid(columnsting)
            If Not el Is Nothing Then
                ' When CheckForFD accepts the element, it opens in a new form. Otherwise the
                ' generic view may be shown.
                If FG_Controller.FG_FormStore.CheckForFD(el) Then
                    ' With SaveOnChange set, the current panel must save before it is closed.
                    ' If the save fails, nothing opens and the refresh at the end is skipped.
                    If myCD.SaveOnChange Then
                        If Not myPanel.SavePanelContents() Then
                            VELVIVANLogForm.info("Failed to save and close current panel")
                            Exit Sub
                        Else
                            'close the current panel and container
                            myPanel.closePanelAndContainer()
                        End If
                    End If
                    ''view new panel in top level container with new overload for controller
                    Dim FG_NewPanelController = New FG_Controller(FG_Panel.FG_PanelRepository, True)
                    ' Exit Sub leaves the method, so a successful open also skips the refresh
                    ' below.
                    If FG_NewPanelController.FormGenerateRequestFromInForm(el) Then
                        Exit Sub
                    Else
                        VELVIVANLogForm.info("Error with open form from list view")
                    End If
                Else
                    'depending on the control definition element generate a form definition or 
                    'generic view of the model item if not a valid feature then display in the generic form
                    Dim formcontroller = New FG_Controller(FG_Panel.FG_PanelRepository, True)
                    ' Without this settings flag, a double-click here only refreshes the list.
                    If formcontroller.FG_FormSettings.UseGenericFormDefinitionsFlag Then
                        Dim genericForm = New frmGeneric(FG_Panel.FG_PanelRepository, el)
                        Dim res = genericForm.ShowDialog
                        genericForm.Dispose()
                    End If
                End If
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("ListViewDoubleClickEvents lvelements ", ex.ToString)
        End Try
        '' Refresh the data in the parent panel if any
        populatelv()
        If TypeOf sender.Parent Is FG_Panel Then
            Dim parentPanel As FG_Panel = DirectCast(sender.parent, FG_Panel)
            If Not parentPanel Is Nothing Then
                parentPanel.RefreshPanel(False)
            End If
        End If
    End Sub
End Class
