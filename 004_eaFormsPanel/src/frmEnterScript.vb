Friend Class frmEnterScript

   Public Sub New()

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.

   End Sub

   ''' <summary>
   ''' Closing a modal form sets DialogResult to Cancel. The caller reads the script from tbScript
   ''' afterwards.
   ''' </summary>
   Private Sub btSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSave.Click
      Me.Close()
   End Sub

   Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
      Try
         VelriNex.HelpHelper.helpFor(Me, "eaFormsHelp.chm", 1767)
      Catch ex As Exception
         PririLia.VELVIVANLogForm.reportException("llLabelInformation_LinkClicked exception", ex.ToString)
      End Try
   End Sub
End Class
