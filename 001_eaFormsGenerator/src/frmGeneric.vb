' Edits one element's name and notes. The constructor loads the name and converts the notes into
' RTF for the rich text editor. Update converts the text back, writes both fields and saves the
' element. Errors are logged.
Imports PririLia
Partial Public Class frmGeneric
    'Supports editing of an EA Element
    Private myElement As EA.Element = Nothing
    Private myRepository As EA.Repository = Nothing
    Friend Sub New(ByRef myLocalFormGeneratorRepository As EA.Repository, ByRef pElement As EA.Element)

        ' This call is required by the designer.
        Try
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

            myElement = pElement
            myRepository = myLocalFormGeneratorRepository
            tbName.Text = myElement.Name
            ' The editor works in RTF, so the notes are converted on the way in, and btUpdate
            ' converts them back with convertRTF2EA.
            RtbEditor.rtb.Rtf = VelriNex.TypeConversions.ConvertEA2RTF(myRepository, myElement.Notes)

        Catch ex As Exception
            VELVIVANLogForm.reportException("frmGeneric New exception", ex.ToString)
        End Try

    End Sub

    Private Sub btUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btUpdate.Click
        Try
            myElement.Name = tbName.Text
            myElement.Notes = VelriNex.TypeConversions.convertRTF2EA(myRepository, RtbEditor.rtb.Rtf)
            ' Comes after both assignments so that the name and the notes are saved in one call.
            myElement.Update()
            ' Reached only when nothing above throws, so a failed save leaves the form open with
            ' the edits intact.
            Me.Close()
        Catch ex As Exception
            VELVIVANLogForm.reportException("frmGeneric Update exception", ex.ToString)
        End Try

    End Sub

    Private Sub btClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

End Class
