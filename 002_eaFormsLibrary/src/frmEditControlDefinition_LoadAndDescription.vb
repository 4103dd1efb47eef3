' Edits one control definition belonging to a form definition, with the repository, control, form
' and form names all supplied to the constructor. On load it fills the panes common to every
' control, then picks a type-specific loader from the control's type string, and finally shows the
' control's font and sets the form height. While the load runs, the loading flag is set so that
' change handlers fired by filling the controls can tell load-time changes from user edits. The
' background image handlers pick a file, load it into the control's BackImage and keep the chosen
' path in the image's Tag. The image test reads the t_image table through a repository SQL query
' and walks the returned XML recursively, decoding each row into an ImageClass. The two data
' source combo handlers show, hide and refill the data source group to match the option chosen.
Imports Microsoft.VisualBasic
Imports System.IO
Imports FDCD
Imports EA
Imports PririLia.VELVIVANLogForm
Imports VelriNex

Partial Friend Class frmEditControlDefinition
    Inherits System.Windows.Forms.Form

    Dim LblTextAlignStrings As Array = New String() {"bottomcenter", "bottomright", "middlecenter", "middleleft", "middleright", "topcenter", "topleft", "topright"}
    Dim DefTextAlignStrings As Array = New String() _
                                                         {"Centre", "Left", "Right"}

    Private parentSelectedItem As String = ""
    Private childSelectedItem As String = ""
    Private _ContentSources As New ArrayList

    Private cbTVText As String = "Select  tagged value from drop down list or enter own name"
    Private cbValueText As String = "Select alternative data source from drop down list"
    Private cbSLText As String = "Combo list to select value / item to display for cb"

    ''' <summary>
    ''' True only between the start of frmDisplayControl_Load and its last line;
    ''' cbValue_SelectedValueChanged checks it so that filling the combos during load does not
    ''' overwrite the loaded tagged value text with a prompt.
    ''' </summary>
    Private loading As Boolean = False

    ' items used for image testing
    Private ListOfImages As New ArrayList

    Private ContentSources As New ArrayList


    ''' <summary>
    ''' pForm must not be Nothing, because its Controls and the form itself are both read here; the
    ''' editor works on the objects passed in rather than on its own separate model.
    ''' </summary>
    Public Sub New(ByRef pRepository As Repository, _
                     ByRef pControl As ControlDefinition, _
                    ByRef pForm As FormDefinition, _
                    ByVal pFormNames As IEnumerable)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Repository = pRepository
        _Control = pControl
        _FormControls = pForm.Controls
        _FD = pForm
        _FormNames = pFormNames

    End Sub

    ''' <summary>
    ''' Runs the common loaders first (description, appearance, attributes) and then at most one
    ''' type-specific loader; any exception is reported and the rest of the load is skipped, but the
    ''' height and loading reset below still run.
    ''' </summary>
    Private Sub frmDisplayControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fontDescription As String
        Try
            loading = True
            ' This initial size is only a starting point, because Height is replaced by
            ' EditFormHeight once loading finishes.
            Me.Size = New System.Drawing.Size(750, 900)
            gbCombobox.Visible = False


            frmEditControlLoad_ControlDescription()
            frmEditControlLoad_Appearance()
            frmEditControlLoad_ControlAttributes()

            rtbToolTip.Text = _Control.ToolTip
            Dim type As String = _Control.ControlType
            ' Matching is exact and lower-case, so a type string that matches none of these cases
            ' loads only the common panes and raises no error.
            Select Case type

                Case "eaformsdatagrid" : frmEditControlLoad_DataGrid()
                Case "eaformslabel" : frmEditControlLoad_Label()
                Case "eaformslinklabel" : frmEditControlLoad_LinkLabel()
                Case "eaformscheckbox" : frmEditControlLoad_CheckBox()
                Case "eaformsbutton" : frmEditControlLoad_Button()
                Case "eaformstextbox" : frmEditControlLoad_TextBox()
                Case "eaformsrichtextbox" : frmEditControlLoad_RichTextBox()
                Case "eaformscombobox" : frmEditControlLoad_ComboBox()
                Case "eaformslistview" : frmEditControlLoad_ListView()
                Case "eaformsrelatedelement" : frmEditControlLoad_RelatedElement()

            End Select

            ' For example, a 9.75 pt regular Arial font gives "Arial, 9.75 pts, Regular"; the text
            ' box shows that, and only the tooltip gets the double-click hint.
            fontDescription = _Control.Font.Name & ", " & _Control.Font.Size & " pts, " & _Control.Font.Style.ToString

            tbFont.Text = fontDescription
            fontDescription &= " - Double click to edit"
            ToolTip1.SetToolTip(tbFont, fontDescription)
        Catch ex As Exception
            Call PririLia.VELVIVANLogForm.reportException("Control Definition Editor - load exception", ex.ToString)
        End Try

        ' Placed outside the Try so the final height is set even when a loader throws.
        Me.Height = EditFormHeight

        Me.BringToFront()
        ' Cleared last, after every loader has run, so later combo changes are treated as user
        ' edits.
        loading = False

    End Sub

    ''' <summary>
    ''' Clears only the image on the control; the file path shown in tbBackImageFile is left
    ''' unchanged.
    ''' </summary>
    Private Sub btClearControlBackImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClearControlBackImage.Click
        Try
            If Not _Control.BackImage Is Nothing Then
                _Control.BackImage = Nothing
            End If
        Catch ex As Exception
            Call reportException(ex.ToString, "")
        End Try

    End Sub

    Private Sub btControlBackImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSetControlBackImage.Click
        Try

            Dim Dialogue As New OpenFileDialog
            Dialogue.Filter = "All files (*.*)|*.*"
            Dialogue.FilterIndex = 1
            ' With no image chosen yet, the file name box shows this prompt text; otherwise the
            ' previous path kept in the image's Tag takes its place.
            Dialogue.FileName = "Select background image file"

            If Not _Control.BackImage Is Nothing Then
                If _Control.BackImage.Tag <> "" Then
                    Dialogue.FileName = _Control.BackImage.Tag
                End If
            End If

            Dialogue.RestoreDirectory = True
            Dialogue.CheckFileExists = True
            Dim Result As DialogResult = Dialogue.ShowDialog
            If Result = System.Windows.Forms.DialogResult.OK Then
                ' A second existence check on top of CheckFileExists, made before the image is
                ' loaded.
                If VelriNex.FileFunctions.VELVIVAN_CheckFileExists(Dialogue.FileName) Then

                    _Control.BackImage = System.Drawing.Image.FromFile(Dialogue.FileName)
                    ' The path is kept in the new image's Tag so that the next dialog opens on
                    ' that same file.
                    _Control.BackImage.Tag = Dialogue.FileName


                End If
            End If


        Catch ex As Exception
            Call reportException(ex.ToString, "")
        End Try

    End Sub

    ''' <summary>
    ''' Does the same as the set-image button but also writes the path into the text box; cancelling
    ''' empties the Tag on any existing image, so the next dialog opens on the prompt text instead.
    ''' </summary>
    Private Sub tbBackImageFile_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbBackImageFile.DoubleClick
        Try

            Dim Dialogue As New OpenFileDialog
            Dialogue.Filter = "All files (*.*)|*.*"
            Dialogue.FilterIndex = 1
            Dialogue.FileName = "Select background image file"

            If Not _Control.BackImage Is Nothing Then
                If _Control.BackImage.Tag <> "" Then
                    Dialogue.FileName = _Control.BackImage.Tag
                End If
            End If

            Dialogue.RestoreDirectory = True
            Dialogue.CheckFileExists = True
            Dim Result As DialogResult = Dialogue.ShowDialog
            If Result = System.Windows.Forms.DialogResult.OK Then
                If VelriNex.FileFunctions.VELVIVAN_CheckFileExists(Dialogue.FileName) Then
                    _Control.BackImage = System.Drawing.Image.FromFile(Dialogue.FileName)
                    Me.tbBackImageFile.Text = Dialogue.FileName
                    _Control.BackImage.Tag = Dialogue.FileName
                End If
            Else
                If Not _Control.BackImage Is Nothing Then
                    _Control.BackImage.Tag = ""
                End If
            End If
        Catch ex As Exception
            Call reportException(ex.ToString, "")
        End Try

    End Sub

    Private Sub btImageTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btImageTest.Click
        Try
            ListOfImages.Clear()
            DoXML1() 'Set reference to XmlDocument object

            For Each imprt As ImageClass In ListOfImages
                ' Only images with a positive ID are logged; the width and height come from the
                ' decoded image.
                If imprt.ImageID > 0 Then
                    PririLia.VELVIVANLogForm.info("Image " & imprt.Name & " has ID " & imprt.ImageID & "  image width = " & imprt.Image.Width.ToString & " Height = " & imprt.Image.Height.ToString, VELVIVANLogForm.VELVIVANLogLevel.Informational, "")
                End If
            Next

        Catch ex As Exception
            Call reportException(ex.ToString, "")
        End Try
    End Sub

#Region "IMAGE"


    ''' <summary>
    ''' SQLQuery returns the result set as XML text; each child of the document root is walked,
    ''' starting with the root's name as the path.
    ''' </summary>
    Private Sub DoXML1()
        Try
            Dim s As String, sqlstring As Object
            sqlstring = "select * FROM t_image"
            s = _Repository.SQLQuery(sqlstring)

            XmlDocument = New System.Xml.XmlDocument()
            XmlDocument.LoadXml(s)
            ' Rows are processed only while ValidationErrorCount is zero.
            If (0 = ValidationErrorCount) Then
                For Each Node As System.Xml.XmlNode In XmlDocument.DocumentElement.ChildNodes
                    ProcesNode(Node, XmlDocument.DocumentElement.Name)
                Next
            End If

        Catch ex As Exception

            Call reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub ProcesNode(ByVal [node] As System.Xml.XmlNode, ByVal parentPath As String)
        Dim ImageFound As Boolean = False
        Try
            ' A node counts as a leaf when it has no children or just one text child, such as an
            ' ImageID element holding "5"; a leaf is only logged with its path, e.g.
            ' "A/B/ImageID".
            If Not ([node].HasChildNodes AndAlso ((1 <> [node].ChildNodes.Count) OrElse (Not TypeOf [node].FirstChild Is System.Xml.XmlText))) Then
                PririLia.VELVIVANLogForm.info(parentPath & Convert.ToString("/") & [node].Name, VELVIVANLogForm.VELVIVANLogLevel.Informational, "")
            Else
                For Each node1 As System.Xml.XmlNode In [node].ChildNodes
                    ImageInfo = Nothing
                    ' Row elements are decoded in place; any other node is walked by recursion,
                    ' adding its own name to the path.
                    If [node].Name = "Row" Then
                        If [node].HasChildNodes Then

                            For Each iNode As Object In [node].ChildNodes

                                PririLia.VELVIVANLogForm.info("Element name" & iNode.Name, VELVIVANLogForm.VELVIVANLogLevel.Informational, "")
                                ' ImageID starts a new image record, and ImageFound gates the Name
                                ' and Image fields, so those fields are ignored until an ImageID
                                ' has been seen in this call.
                                If iNode.Name = "ImageID" Then
                                    ImageFound = True
                                    ImageInfo = New ImageClass
                                    ' The text value is converted implicitly to the type of
                                    ' ImageID; text that cannot be converted throws, and the
                                    ' exception is reported by the Catch below.
                                    ImageInfo.ImageID = iNode.FirstChild.Value

                                End If

                                If ImageFound And (iNode.Name = "Name") Then
                                    If Not ImageInfo Is Nothing Then
                                        ImageInfo.Name = iNode.FirstChild.Value
                                    Else
                                        ImageFound = False
                                    End If
                                End If
                                If ImageFound And (iNode.Name = "Image") Then
                                    If Not ImageInfo Is Nothing Then

                                        Dim Value As String = iNode.FirstChild.Value
                                        Dim b() As Byte
                                        ' The Image field holds base64 text; the decoded bytes are
                                        ' wrapped in a memory stream for Image.FromStream, with
                                        ' embedded colour management turned on.
                                        b = Convert.FromBase64String(Value)
                                        Dim stream As New System.IO.MemoryStream(b, 0, b.Length)
                                        stream.Write(b, 0, b.Length)
                                        ImageInfo.Image = System.Drawing.Image.FromStream(stream, True)
                                    Else
                                        ImageFound = False
                                    End If
                                End If

                            Next
                            ' Only a row that produced an ImageID record is added; a row without
                            ' one leaves ImageInfo as Nothing.
                            If Not ImageInfo Is Nothing Then
                                ListOfImages.Add(ImageInfo)
                            End If
                        End If
                    Else
                        Call ProcesNode(node1, parentPath & Convert.ToString("/") & [node].Name)
                    End If
                Next
            End If
        Catch ex As Exception
            ' Each recursive call has its own handler, so a failure in one subtree is reported and
            ' the caller carries on with the next sibling.
            Call reportException(ex.ToString, "")
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Control name, type, GUID and ID come from the control, while MDG and element type come from
    ''' the owning form definition.
    ''' </summary>
    Private Sub frmEditControlLoad_ControlDescription()
        ' control description
        Try
            tbControlName.Text = _Control.Name
            tbControlType.Text = _Control.ControlType
            tbControlGUID.Text = _Control.GUID
            tbMDG.Text = _FD.MDG
            tbElementType.Text = _FD.ElementType
            tbID.Text = _Control.ControlID


        Catch ex As Exception
            Call PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click

        Me.Close()
    End Sub

    Private Sub btEditDataGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEditDataGrid.Click
        Try
            Dim ctr As FDCD.DGDefinition
            ' The data grid dialog is given the same control definition and is shown modally, so
            ' the editor waits until that dialog closes.
            Dim dgForm As New frmDGInformation(_Repository, _FD, _Control, "Edit Data Grid")
            dgForm.ShowDialog()
            ctr = _Control.DGDefinition
        Catch ex As Exception
            Call PririLia.VELVIVANLogForm.reportAppError(ex.ToString, "")
        End Try
    End Sub

    Private Sub llControlDefinitions_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
    Handles llControlDefinitions.LinkClicked
        Try
            ' Opens the named help file at a fixed topic number; any failure is only reported.
            VelriNex.HelpHelper.helpFor(Me, "eaFormsHelp.chm", 1480)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Control Definition Editor - get help exception", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Branches are tested in order, so the two tagged value options win even for a checkbox; a
    ''' checkbox with any other source is left untouched so its value is kept.
    ''' </summary>
    Private Sub cbValue_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDataSourceValue.SelectedValueChanged
        Try
            If cbDataSourceValue.SelectedItem = "Specify a tagged value" Or _
            cbDataSourceValue.SelectedItem = "Tagged value set" Then
                gbDataSource.Enabled = True
                gbDataSource.Visible = True
                gbDataSource.Text = "Text - element data item"
                gbTooltip.Visible = True
                ' Moves the data source group back to its standard position and sets its height to
                ' 97 to fit the tagged value picker.
                gbDataSource.Location = New System.Drawing.Point(437, 5)
                gbDataSource.Height = 97
                lbTarget.Visible = False
                tbRelatedGUID.Visible = False
                lbTargetName.Visible = False
                tbTargetName.Visible = False
                cbDataSourceTaggedValue.Visible = True
                lbTaggedValues.Visible = True


                ' Emptied before refilling so that choosing the option again does not duplicate
                ' entries.
                cbDataSourceTaggedValue.Items.Clear()
                SettingSupportFunctions.SetTaggedValues(cbDataSourceTaggedValue, _Repository, _FD.EAFormType, _FD.ElementType, _FD.MDG, _FD.MDGStereotype)
                ' The prompt replaces the text only for user changes; during load the stored
                ' tagged value name stays visible.
                If loading = False Then
                    cbDataSourceTaggedValue.Text = "Select tagged value from drop down or type a new tagged value here"
                End If

            ElseIf _Control.ControlType = "eaformscheckbox" Then
                'no changes needed
                'do not set to nil as we want the value to stay the same
            ElseIf cbDataSourceValue.SelectedItem = "Linked package status" Then
                cbDataSourceTaggedValue.Visible = False
                gbDataSource.Height = 150
                lbTarget.Visible = True
                tbRelatedGUID.Visible = True
                tbRelatedGUID.ReadOnly = True
                ' The related GUID is shown read-only from DefaultValue, and choosing this option
                ' writes "Linked package status" straight into the control's Value.
                tbRelatedGUID.Text = _Control.DefaultValue
                lbTargetName.Visible = True
                tbTargetName.Visible = True
                tbTargetName.Text = _Control.Name
                _Control.Value = "Linked package status"
            Else
                lbTarget.Visible = False
                tbRelatedGUID.Visible = False
                lbTargetName.Visible = False
                tbTargetName.Visible = False
                gbDataSource.Location = New System.Drawing.Point(437, 5)
                gbDataSource.Height = 60
                cbDataSourceTaggedValue.Visible = False
                lbTaggedValues.Visible = False

                cbSelectionList.Items.Clear()
                ' The selection list is rebuilt from the reference lists available for the form
                ' type.
                For Each listName As String In Ref_ComboBox.getListOfEAItemComboBoxReferenceLists(_FD.EAFormType)
                    cbSelectionList.Items.Add(listName)
                Next
                ' Guarded because setting SelectedIndex to 0 on an empty list throws; with no
                ' lists, SelectedItem stays Nothing and is passed on as such.
                If cbSelectionList.Items.Count > 0 Then

                    cbSelectionList.SelectedIndex = 0
                End If
                tbComboBoxSelectionList.Text = _
                                Ref_ComboBox.getEAItemComboboxReferenceListData(_FD.EAFormType, _Repository, cbSelectionList.SelectedItem, _FD.MDG, _FD.MDGStereotype, _FD.ElementType, False)

                ' If the chosen text is itself a tagged value name, the tagged value picker is
                ' shown again after being hidden above.
                If TaggedValueFunctions.isTaggedValue(cbDataSourceValue.Text) Then
                    cbDataSourceTaggedValue.Visible = True
                    lbTaggedValues.Visible = True
                End If
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Control Definition Editor - data source value changed exception", ex.ToString)
        End Try
    End Sub

    Private Sub cbTaggedValue_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cbDataSourceTaggedValue.SelectedValueChanged
        Try
            ' Applies only to a named MDG other than the core elements; the stereotype information
            ' is looked up by the form's stereotypes joined into one key string.
            If _FD.MDG <> "" And _FD.MDG <> "EA Core Elements" Then
                cbSelectionList.Text = "Leave - to use values set in MDG"

                If MDGInformation.currentMDGStereoTypedElementInformation.ContainsKey(VelriNex.TypeConversions.ConvertArrayOfStereotypesIntoString(_FD.Stereotypes)) Then

                    Dim msteInfo As StereotypedMDGInformation = MDGInformation.currentMDGStereoTypedElementInformation(VelriNex.TypeConversions.ConvertArrayOfStereotypesIntoString(_FD.Stereotypes))
                    ' The first tag whose name matches the chosen text supplies the values shown;
                    ' if none matches, the text box keeps its current content.
                    For Each tag As TagItem In msteInfo.TagItems
                        If tag.tTagname = cbDataSourceTaggedValue.Text Then
                            tbComboBoxSelectionList.Text = tag.tValues
                            Exit For
                        End If
                    Next
                End If


            End If
            ' Any choice other than the placeholder switches the data source combo to "Tagged
            ' value set".
            If cbDataSourceTaggedValue.Text <> "Specify a tagged value" Then
                cbDataSourceValue.Text = "Tagged value set"
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Control Definition Editor - data source tagged value changed exception", ex.ToString)
        End Try

    End Sub


End Class
