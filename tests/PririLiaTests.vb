Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports PririLia
Imports Xunit

' The log is shared state and owns a form, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class PririLiaTests
    <Fact>
    Public Sub SavedSwitchesHoldAtTheNextStartAndCancelTracingEndsThem()
        For Each f In Application.OpenForms.OfType(Of VELVIVANLogForm)().ToList()
            f.Close()
        Next
        ' Tracing, the log file and level All saved, then the log set up anew as at the next start.
        PririLia.My.Settings.TracingOn = True
        PririLia.My.Settings.LoggingOn = True
        PririLia.My.Settings.TraceLevel = VELVIVANLogForm.VELVIVANLogLevel.Info
        PririLia.My.Settings.Save()
        GetType(VELVIVANLogForm).TypeInitializer.Invoke(Nothing, Nothing)
        VELVIVANLogForm.resetInfoCount()
        VELVIVANLogForm.resetExeceptionCount()
        VELVIVANLogForm.info("plain info line")
        VELVIVANLogForm.reportException("broken thing", "the details")
        ' reportException writes its line through info, so both calls count as info.
        Assert.Equal(2, VELVIVANLogForm.getInfoCount())
        Assert.Equal(1, VELVIVANLogForm.getExeceptionCount())
        Dim form = Application.OpenForms.OfType(Of VELVIVANLogForm)().Single()
        Assert.Equal("eaForms", form.Text)
        Dim lines = form.LBTrace.Items.Cast(Of String)().ToList()
        Dim exLine = "PririLiaTests>>SavedSwitchesHoldAtTheNextStartAndCancelTracingEndsThem exception: broken thing"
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
        Assert.Contains(lines(lines.Count - 2), text)
        Assert.Contains(exLine, text)

        ' Cancel tracing leaves tracing off, and saved off: a further message opens no window,
        ' nor does one after the next start.
        form.BTCancelTracing.PerformClick()
        VELVIVANLogForm.info("after cancel")
        ' Its status then reads hidden, and tracing turned on again opens a new window, at the log's
        ' first setTraceOn and at a later one.
        Assert.False(VELVIVANLogForm.getTraceWindowStatus())
        For i As Integer = 1 To 2
            VELVIVANLogForm.setTraceOn(True)
            Application.OpenForms.OfType(Of VELVIVANLogForm)().Single().BTCancelTracing.PerformClick()
        Next
        GetType(VELVIVANLogForm).TypeInitializer.Invoke(Nothing, Nothing)
        VELVIVANLogForm.info("after the next start")
        Assert.Empty(Application.OpenForms.OfType(Of VELVIVANLogForm)())
        VELVIVANLogForm.LogFileOn = False
    End Sub
End Class
