' Dialog for editing the value list and default value of a data-grid combo box column. The
' constructor stores the data source name, the current CSV list and the default, and Load applies
' them to the controls. For element. and connector. sources, Load fills the selector with
' reference lists, and picking one replaces the CSV text. For other sources, Load takes tag values
' from the form's MDG stereotypes. Any change to the CSV text rebuilds the default-value choices.
' Save copies the text and the chosen default into the public properties and closes the form.
Imports VelriNex
Imports PririLia
Namespace FDCDEditing
Friend Class frmComboBoxInformation
    Inherits System.Windows.Forms.Form


   ''' <summary>
   ''' Set and reads the ComboBoxListValues string from the DataDrid editor
   ''' </summary>
   Public Property ComboBoxListValues As String = [String].Empty

    ''' <summary>
    ''' Set and read the ComboBoxDefaultvalue string
    ''' </summary>
    Public Property ComboBoxDefaultvalue As String = [String].Empty

    ''' <summary>
    ''' These fields keep the constructor arguments until Load runs. Load may strip a leading "TV."
    ''' from _DataSource, and the selector handler later uses that stripped name.
    ''' </summary>
    Private _DataSource As String = ""
    Private _reflist As ArrayList
    Private _csv As String = ""
    Private _defaultValue As String = ""

    ''' <summary>
    ''' Constructor of the frmComboBoxInformation isntance, load the current ComboBox information into the form.
    ''' </summary>
    ''' <param name="pDataSource">data source name, used to find information in the value string</param>
    ''' <param name="pCSV">the current definition of the CSV list for the ComboBox</param>
    ''' <param name="pDefaultValue">the current setting of the DefaultValue</param>
   Public Sub New(ByVal pDataSource As String, ByVal pCSV As String, ByVal pDefaultValue As String)
      InitializeComponent()
      _DataSource = pDataSource
      _csv = pCSV
      _defaultValue = pDefaultValue
   End Sub

   ''' <summary>
   ''' These are placeholder texts. Load compares against itbComboList to tell whether the list box
   ''' still shows its placeholder.
   ''' </summary>
   Const icbcbListSelector As String = "Select reference list from below"
   Const itbComboList As String = "Enter list in CSV format"

   Private Sub frmComboBoxInformation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Try
         ' Without a repository, Load stops here and the controls keep their designer values.
         If EFCP.eaf_Repository Is Nothing Then
            velvivanLogger.reportApplicationError("No repository for load of Data Grid Combo Box information", "")
            Exit Sub
         End If

         _reflist = reference.ReferenceComboBox.getListOfEAItemComboBoxReferenceLists(EFCP.eaf_FD.EAFormType)


            tbDataSource.Text = _DataSource
            cbComboListSelection.Text = icbcbListSelector
            tbComboListValues.Text = itbComboList

         cbComboListSelection.Items.Clear()
          ' Only names starting "element." or "connector." get reference lists. For example,
          ' "element.Status" matches on its first eight characters. Every other name is looked up
          ' as a tag.
          If Microsoft.VisualBasic.Left(_DataSource, 8) = "element." Or Microsoft.VisualBasic.Left(_DataSource, 10) = "connector." Then
            For Each s As String In _reflist
               cbComboListSelection.Items.Add(s)
            Next

         Else
            If Microsoft.VisualBasic.Left(_DataSource, 3) = "TV." Then
               ' "TV.Priority" becomes "Priority", so it can match MDG tag names.
               _DataSource = Microsoft.VisualBasic.Right(_DataSource, _DataSource.Length - 3)
            End If
            tbComboListValues.Text = ""
            ' Stereotypes are tried in list order. The first one with a tag of this name that has
            ' non-empty values wins, and the loop then stops.
            For Each s As String In util.CSVArrayListConversion.convertComplexCSVtoArrayList(EFCP.eaf_FD.MDGStereotype)
               If VelriNex.MDG.MDGInformation.currentMDGStereoTypedElementInformation.ContainsKey(s) Then
                  Dim mdginfo As VelriNex.MDG.StereotypedMDGInformation = VelriNex.MDG.MDGInformation.currentMDGStereoTypedElementInformation(s)

                   For Each ss As VelriNex.MDG.TagItem In mdginfo.TagItems
                     If ss.tTagname = _DataSource Then
                           tbComboListValues.Text = ss.tValues
                           Exit For
                        End If
                     Next
               End If
               If Not tbComboListValues.Text = "" Then
                  Exit For
               End If
            Next
            ' A stored CSV list overrides any values found in the MDG.
            If Not _csv = "" Then
               tbComboListValues.Text = _csv
            End If
            If Not _defaultValue = "" Then
               cbDefaultValue.Text = _defaultValue
            End If
         End If

         ' now set values in the form
         ' An empty stored list clears only the placeholder, not MDG values just loaded.
         If Not _csv = "" OrElse tbComboListValues.Text = itbComboList Then
            tbComboListValues.Text = _csv
         End If
         ' This selects the default only if it equals one of the items rebuilt from the list text.
         cbDefaultValue.SelectedItem = _defaultValue

      Catch ex As Exception
         velvivanLogger.reportException(ex.ToString, "")
      End Try

   End Sub ' form load

   Private Sub cbComboListSelection_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbComboListSelection.SelectedValueChanged

        Try

            Dim tagged As Boolean = False
            ' This flag tells the reference-list lookup whether the data source names a tagged
            ' value.
            If velvivanObject.velvivanTaggedValues.isTaggedValue(_DataSource) Then tagged = True
            ' Clearing first raises TextChanged even when the lookup returns the same text. That
            ' resets the default choices.
            tbComboListValues.Text = ""
            tbComboListValues.Text = reference.ReferenceComboBox.getEAItemComboboxReferenceListData(EFCP.eaf_FD.EAFormType, EFCP.eaf_Repository, cbComboListSelection.Text, EFCP.eaf_FD.MDG, EFCP.eaf_FD.MDGStereotype, EFCP.eaf_FD.FormEAItemType, tagged)
            ' On an empty result, the selector shows a hint, and the user can type a list by hand.
            If tbComboListValues.Text = "" Then
                cbComboListSelection.Text = "No values found - type own CSV list below"
            End If

        Catch ex As Exception
            velvivanLogger.reportException(ex.ToString, "")
        End Try
    End Sub ' combo selected

   Private Sub tbComboListValues_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbComboListValues.TextChanged
      Try
         ' Each edit rebuilds the default choices from the parsed CSV and resets the default to
         ' "NOT SET". A default chosen earlier is dropped whenever the list changes.
         cbDefaultValue.Items.Clear()
         cbDefaultValue.Text = "NOT SET"
         For Each c As String In util.CSVArrayListConversion.convertComplexCSVtoArrayList(tbComboListValues.Text)
            cbDefaultValue.Items.Add(c)
         Next
      Catch ex As Exception
         velvivanLogger.reportException("frmSetComboBox - tbComboList_TextChanged exception ", ex.ToString)
      End Try
   End Sub


   Private Sub btSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSave.Click
      Try
         Me.ComboBoxListValues = tbComboListValues.Text
          ' Only a selected item is saved. Text typed into the default box, such as "NOT SET", is
          ' not saved.
          Me.ComboBoxDefaultvalue = CStr(cbDefaultValue.SelectedItem)
         Me.Close()
      Catch ex As Exception
         velvivanLogger.reportException(ex.ToString, "")
      End Try

   End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        ' Cancel leaves both public properties at their initial empty strings, because only Save
        ' assigns them.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

   Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
      Try
         ' This opens this form's topic in the compiled help file.
         support.HelpHelper.helpFor(Me, "eaFormsHelp.chm", 1753)
      Catch ex As Exception
         velvivanLogger.reportException(ex.ToString, "")
      End Try
   End Sub

End Class
End Namespace
