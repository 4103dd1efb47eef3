Friend NotInheritable Class frmAboutBox

    Const cSPW As String = "SETTINGS_KEY_PLACEHOLDER"

    Private Sub btClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub frmAboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ApplicationTitle As String
        Dim mylicClass As String
        Try

            ' An empty title falls back to the assembly name without its extension.
            If My.Application.Info.Title <> "" Then
                ApplicationTitle = My.Application.Info.Title
            Else
                ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
            End If
            Me.Text = String.Format("About {0}", ApplicationTitle)
            mylicClass = "F"
            If eaFormsTopLevelSharedData.myLicence.trialKeyProvided Then
                mylicClass = "T"
            End If
            ' An operating mode outside these three cases leaves lblVersion with its designer
            ' text.
            Select Case eaFormsTopLevelSharedData.myLicence.LicenceOperatingMode
                Case RalnoRo.LicenceFunctions.eaFormsOperatingMode.run_with_designer
                    lblVersion.Text = "eaForms " & CInt(eaFormsTopLevelSharedData.myLicence.ClassOfLicense) & " " & My.Application.Info.Version.Major.ToString & "." & _
                My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Build.ToString & "." & My.Application.Info.Version.Revision.ToString & mylicClass
                Case RalnoRo.LicenceFunctions.eaFormsOperatingMode.run_for_run_time
                    lblVersion.Text = "Run Time Version " & My.Application.Info.Version.Major.ToString & "." & _
                My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Build.ToString & "." & My.Application.Info.Version.Revision.ToString & mylicClass

                Case RalnoRo.LicenceFunctions.eaFormsOperatingMode.run_as_lite

                    lblVersion.Text = "Lite Version " & My.Application.Info.Version.Major.ToString & "." & _
          My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Build.ToString & "." & My.Application.Info.Version.Revision.ToString & mylicClass
            End Select
            lblCopyright.Text = My.Application.Info.Copyright
            lblCompanyname.Text = My.Application.Info.CompanyName
            rtbDescription.Text = eaFormsTopLevelSharedData.myLicence.licenceInformationAsString1

        Catch ex As Exception
            ' An exception here leaves every label set before the failure as it is, and the form
            ' still opens.
            PririLia.VELVIVANLogForm.reportException("frmAboutBox - exception", ex.ToString)
        End Try
    End Sub

    Private Sub btSystemCheck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSystemCheck.Click

        Dim RTPWs As ArrayList
        Try
            RTPWs = New ArrayList


            Dim temp As RalnoRo.DES
            temp = New RalnoRo.DES(cSPW)
            Dim myenumerator As System.Collections.Specialized.StringEnumerator
            myenumerator = My.Settings.RTPWs.GetEnumerator
            Dim enString As String
            Dim reqString As String
            Dim index As Integer
            Dim password As String
            ' Each entry is decrypted and trimmed at the marker. An index of -1, 0 or 1 skips the
            ' entry, so "abc" followed by the marker yields "abc".
            While myenumerator.MoveNext
                enString = myenumerator.Current
                reqString = temp.DecryptData(enString)
                index = reqString.IndexOf("EUD123!")
                If index > 1 Then
                    password = reqString.Substring(0, index)
                    RTPWs.Add(password)
                End If

            End While
            ' The dialog is disposed when it closes. If any decryption throws, it is never shown.
            Using rep As New frmSystemCheck(RTPWs)
                rep.ShowDialog()
            End Using
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("", ex.ToString)
        End Try

    End Sub

End Class
