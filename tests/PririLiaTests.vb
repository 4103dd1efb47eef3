Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports PririLia
Imports Xunit

' The log is shared state and owns a form, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class PririLiaTests
    <Fact>
    Public Sub InfoAndExceptionAreCountedShownAndLogged()
        VELVIVANLogForm.LogFileOn = True
        VELVIVANLogForm.TracingOn = True
        ' Set after the window shows, as its Load reads the saved level.
        VELVIVANLogForm.TraceLevel = VELVIVANLogForm.VELVIVANLogLevel.Info
        VELVIVANLogForm.resetInfoCount()
        VELVIVANLogForm.resetExeceptionCount()
        VELVIVANLogForm.info("plain info line")
        VELVIVANLogForm.reportException("broken thing", "the details")
        ' reportException writes its line through info, so both calls count as info.
        Assert.Equal(2, VELVIVANLogForm.getInfoCount())
        Assert.Equal(1, VELVIVANLogForm.getExeceptionCount())
        Dim form = Application.OpenForms.OfType(Of VELVIVANLogForm)().Single()
        Dim lines = form.LBTrace.Items.Cast(Of String)().ToList()
        Dim exLine = "PririLiaTests>>InfoAndExceptionAreCountedShownAndLogged exception: broken thing"
        Assert.EndsWith(" -  plain info line", lines(lines.Count - 2))
        Assert.EndsWith(exLine, lines.Last())
        Assert.True(form.btMoreDetails.Enabled)

        Dim prefix = SpecialDirectories.MyDocuments & "\eaFormsLogFile"
        Dim logFile = Directory.GetFiles(Path.GetDirectoryName(prefix), Path.GetFileName(prefix) & "*.txt").Max()
        Dim text As String
        Using r As New StreamReader(New FileStream(logFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            text = r.ReadToEnd()
        End Using
        File.Delete(logFile)
        VELVIVANLogForm.LogFileOn = False
        VELVIVANLogForm.TracingOn = False
        Assert.Contains(lines(lines.Count - 2), text)
        Assert.Contains(exLine, text)
    End Sub
End Class
