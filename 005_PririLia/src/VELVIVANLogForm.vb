' Keeps one shared trace window that collects timestamped messages from the whole application,
' filters them by level, and can also append them to a UTF-8 log file in the user's documents
' folder. Callers work only through shared members: info writes a message, the report methods
' prefix the calling class and method and bump a counter, and the setters switch tracing, logging
' and level while persisting them in My.Settings. The form instance, the on/off flags, the trace
' level and the open StreamWriter are shared state. info creates or recreates the form and opens
' the writer on demand, so callers need no setup call first. Optional details for a message are
' stored against its list index, so More Details can show them for the selected line.
Imports System.IO
Imports System.Text

Partial Public Class VELVIVANLogForm
    Public Delegate Sub VELVIVANHelpHandler()
    ''' <summary>
    ''' Used as the form caption when an instance is built; startTraceWindow overwrites it with the
    ''' resolved title.
    ''' </summary>
    Private Shared WindowTitle As String = "eaForms"
    ''' <summary>
    ''' Read in the constructor to decide whether the help button is visible, and invoked by
    ''' BTHelp_Click.
    ''' </summary>
    Private Shared myHelpHandle As VELVIVANHelpHandler = Nothing

    ' variables for writing to a file
    Private Shared LogFileRoot As String = "eaFormsLogFile" ' prefix of the log file names in the user's documents folder
    ''' <summary>
    ''' Becomes True on the first setTraceOn call, so later calls take the branch that recreates and
    ''' shows the window.
    ''' </summary>
    Private Shared InitialInformationDone As Boolean = False
    ''' <summary>
    ''' The four counters are raised at the start of every matching call, even when the message is
    ''' then filtered out by level.
    ''' </summary>
    Private Shared criticalcount As Integer = 0
    Private Shared errorcount As Integer = 0
    Private Shared exceptioncount As Integer = 0
    Private Shared infocount As Integer = 0
    ''' <summary>
    ''' info shows a message only when its level is greater than or equal to the current trace
    ''' level. For example, with the level at App (1), Info (0) messages are dropped while App and
    ''' Critical (2) messages are shown.
    ''' </summary>
    Public Enum VELVIVANLogLevel
        Info = 0
        App = 1
        Critical = 2
        ' The names the other parts use, as aliases of the three levels above.
        Informational = Info
        debugInfo = Info
        eaDebug = Info
        Low = Info
        Normal = App
        WARNING = App
        High = Critical
        none = Critical
    End Enum

    ''' <summary>
    ''' Maps a line's index in LBTrace to its details text. It belongs to one form instance, so a
    ''' recreated window starts with no details.
    ''' </summary>
    Private detailsDictionary As New Dictionary(Of Integer, String)

    ' Variables used in the user settings
    Private Shared MyLogFileOn As Boolean = False
    ''' <summary>
    ''' These flags mirror My.Settings. The constructor and Load read them, and the setters and
    ''' FormClosed write them back.
    ''' </summary>
    Private Shared myTracingOn As Boolean = False
    Private Shared myTraceLevel As VELVIVANLogLevel = VELVIVANLogLevel.App
    ''' <summary>
    ''' Opened lazily by info and kept open afterwards with AutoFlush on, so each line reaches the
    ''' file as soon as it is written.
    ''' </summary>
    Private Shared myStreamWriter As StreamWriter

    '------------------------------------------- <System-stuff>
    Public Shared Sub resetInfoCount()
        infocount = 0
    End Sub
    Public Shared Sub resetErrorCount()
        errorcount = 0
    End Sub
    Public Shared Sub resetCriticalCount()
        criticalcount = 0
    End Sub
    Public Shared Sub resetExeceptionCount()
        exceptioncount = 0
    End Sub
    Public Shared Function getInfoCount() As Integer
        Return infocount
    End Function
    Public Shared Function getErrorCount() As Integer
        Return errorcount
    End Function
    Public Shared Function getCriticalCount() As Integer
        Return criticalcount
    End Function
    Public Shared Function getExeceptionCount() As Integer
        Return exceptioncount
    End Function
    ''' <summary>
    ''' Saved in FormClosed and applied in Load, so a recreated window reopens where the last one
    ''' closed. Before any close it is the default point (0,0).
    ''' </summary>
    Private Shared myLocation As Point
    Private Shared TraceWindowStatus As Boolean = False ' defines the status of the trace window, which can be vidble or invisible, only when Tracing is on
    ''' <summary>
    ''' A single shared instance is created when the class is first used; the constructor is
    ''' private, so other code reaches the form only through the shared methods. It is declared after
    ''' the other shared fields, so that their initialisers do not reset what the constructor reads.
    ''' </summary>
    Private Shared theTraceWindow As VELVIVANLogForm = New VELVIVANLogForm
    '----------------------------- </System-Stuff>
    Private Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myTracingOn = My.Settings.TracingOn
        myTraceLevel = My.Settings.TraceLevel

        MyLogFileOn = My.Settings.LoggingOn

        Me.Text = WindowTitle

        If myHelpHandle Is Nothing Then
            BTHelp.Visible = False
        Else
            BTHelp.Visible = True
        End If

    End Sub

    Private Sub VELVIVANLogger_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This reads the settings again here, so values changed through the shared setters before
        ' a Show are replaced by the saved ones.
        Me.Location = myLocation
        MyLogFileOn = My.Settings.LoggingOn
        myTracingOn = My.Settings.TracingOn
        myTraceLevel = My.Settings.TraceLevel

        Me.BTHelp.Visible = True

        ' Each alias shares a base value, so only the three base cases are needed. Setting a radio
        ' button's Checked fires its CheckedChanged handler, which saves the level again.
        Select Case myTraceLevel
            Case VELVIVANLogLevel.Critical
                RBCritical.Checked = True
                btMarker.Enabled = False
            Case VELVIVANLogLevel.App
                RBApplication.Checked = True
                btMarker.Enabled = False
            Case VELVIVANLogLevel.Info
                RBAll.Checked = True
                ' The marker line is written by info at the default Info level, so it would be
                ' filtered out at App or Critical; the button is therefore enabled only at Info.
                btMarker.Enabled = True
        End Select

    End Sub

    Public Shared Function getTraceWindowStatus() As Boolean
        ' returns the status of the Trace window, which is used to display info information only when needed
        If VELVIVANLogForm.theTraceWindow IsNot Nothing AndAlso VELVIVANLogForm.theTraceWindow.Visible = True Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Shared Sub setTraceWindowStatus(ByVal pStatus As Boolean)
        ' controls the visibility of the Trace window outside the class
        TraceWindowStatus = pStatus
        If Not (theTraceWindow Is Nothing) Then
            If TraceWindowStatus = True Then
                ' startTraceWindow reaches info at the current trace level. info passes the filter
                ' and replaces the disposed form with a new instance, so the Show below acts on
                ' the new form.
                If theTraceWindow.Disposing Or theTraceWindow.IsDisposed Then
                    startTraceWindow(pStatus, "eaForms", Nothing)
                End If
                theTraceWindow.Show()
                theTraceWindow.Visible = True
                theTraceWindow.BringToFront()
            Else
                If Not theTraceWindow.IsDisposed Then
                    theTraceWindow.Visible = False
                End If
            End If
        ElseIf TraceWindowStatus Then
            Call setTraceOn(True)
        End If

    End Sub

    Public Shared Sub startLogFile()
        ' turns logging to a file on and saves the setting
        Try
            MyLogFileOn = True
            ' Only the flag is set here. The writer itself is opened by the next info call that
            ' passes the level filter.
            My.Settings.LoggingOn = True
            My.Settings.Save()
        Catch ex As Exception
            Debug.Write(ex.ToString)
        End Try
    End Sub
    Public Shared Sub setLogFileOn(ByVal pLoggingOn As Boolean)
        ' turns logging to a file on or off and saves the setting
        Try
            ' Turning logging off leaves the writer open; info simply stops writing because it
            ' checks this flag first.
            MyLogFileOn = pLoggingOn
            My.Settings.LoggingOn = pLoggingOn
            My.Settings.Save()
        Catch ex As Exception
            Debug.Write(ex.ToString)
        End Try
    End Sub
    Public Shared Function getLoggingOn() As Boolean
        Try
            ' Returns the saved setting, not the in-memory flag.
            Return My.Settings.LoggingOn
        Catch ex As Exception
            Debug.Write(ex.ToString)
        End Try
        Return False
    End Function
    Public Shared Sub SetLogging(ByVal pLogOn As Boolean)
        Try
            MyLogFileOn = pLogOn
            My.Settings.LoggingOn = pLogOn
            My.Settings.Save()
        Catch ex As Exception
            Debug.Write(ex.ToString)
        End Try
    End Sub
    Public Shared Sub setTraceLevel(ByVal pTracelLevel As VELVIVANLogLevel)
        Try
            ' Only the in-memory level changes; it is saved on FormClosed or by the radio
            ' handlers, and Load rereads the saved value.
            myTraceLevel = pTracelLevel
        Catch ex As Exception
            Debug.Write(ex.ToString)
        End Try
    End Sub
    Public Shared WriteOnly Property LogFileOn() As Boolean
        Set(ByVal value As Boolean)
            setLogFileOn(value)
        End Set
    End Property
    Public Shared WriteOnly Property TracingOn() As Boolean
        Set(ByVal value As Boolean)
            setTraceOn(value)
        End Set
    End Property
    Public Shared WriteOnly Property TraceLevel() As VELVIVANLogLevel
        Set(ByVal value As VELVIVANLogLevel)
            setTraceLevel(value)
        End Set
    End Property
    Public Shared Function getTracingOn() As Boolean
        Try
            Return My.Settings.TracingOn
        Catch ex As Exception
            Debug.Write(ex.ToString)
        End Try
        Return False
    End Function

    Public Shared Sub setTraceOn(ByVal pTraceOn As Boolean)
        Try
            ' if windows is not on, then just turn it on and if on push to the front
            myTracingOn = pTraceOn
            ' The first call only records the flag, sets the window status and writes the
            ' environment lines. Later calls rebuild a missing or disposed form before showing it.
            If InitialInformationDone Then
                If myTracingOn Then ' trace on
                    If theTraceWindow Is Nothing OrElse theTraceWindow.IsDisposed Then
                        theTraceWindow = New VELVIVANLogForm
                    End If
                    theTraceWindow.Show()
                    Call outputInfo()
                    Call setTraceWindowStatus(True)
                Else
                    Call setTraceWindowStatus(False)
                End If
            Else
                ' Set first: after Cancel Tracing, setTraceWindowStatus(True) calls back here.
                InitialInformationDone = True
                Call setTraceWindowStatus(pTraceOn)
                myTracingOn = pTraceOn ' set this as setTraceOn is called by the set
                Call outputInfo()
            End If
            ' Both branches persist the final flag, so the choice survives a restart.
            My.Settings.TracingOn = myTracingOn
            My.Settings.Save()
        Catch ex As Exception
            Debug.Write(ex.ToString)
        End Try
    End Sub

    Public Shared Sub SetTracing(ByVal pTraceOn As Boolean, Optional ByRef pHelpHandler As VELVIVANHelpHandler = Nothing)
        ' Control for showing the window or not - the alternative is to use the setTraceOn method which both shows
        ' and hides the trc=ace window on the base of the property
        Try
            If pTraceOn Then
                ' startTraceWindow does not construct the form itself; it calls info, which
                ' creates the form when none exists, or replaces a disposed one, while tracing is
                ' on.
                If theTraceWindow Is Nothing Then
                    startTraceWindow(True, WindowTitle, pHelpHandler)
                End If
                If theTraceWindow.IsDisposed Then
                    startTraceWindow(True, WindowTitle, pHelpHandler)
                End If
                If Not theTraceWindow Is Nothing Then
                    theTraceWindow.Show()
                End If
                myTracingOn = True
                ' Sets visibility explicitly after Show, in case the form had been hidden by
                ' BTHide_Click.
                theTraceWindow.Visible = True
            Else
                If Not theTraceWindow Is Nothing Then
                    theTraceWindow.Hide()
                End If
                myTracingOn = False
            End If
            My.Settings.TracingOn = myTracingOn
            My.Settings.Save()
        Catch ex As Exception
            Debug.Write(ex.ToString)
        End Try
    End Sub

    Private Sub frmInlineFormatting_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs on every close, including from BTCancelTracing_Click, and stores position and all
        ' three settings for the next session.
        myLocation = Me.Location
        setTraceWindowStatus(False)
        My.Settings.LoggingOn = MyLogFileOn
        My.Settings.TracingOn = myTracingOn
        My.Settings.TraceLevel = myTraceLevel
        My.Settings.Save()
    End Sub
    Public Shared Sub startTraceWindow(ByVal pTraceStatus As Boolean _
            , Optional ByVal pTitle As String = "eaForms Trace window" _
            , Optional ByVal pHelpHandle As VELVIVANHelpHandler = Nothing)
        Try
            myTracingOn = pTraceStatus
            My.Settings.TracingOn = pTraceStatus
            My.Settings.Save()
            If myTracingOn Then
                ' A Nothing handler leaves any earlier handler in place, so a later call without
                ' one does not hide help.
                If Not pHelpHandle Is Nothing Then
                    myHelpHandle = pHelpHandle
                End If
                Dim i As String = ""
                ' The title falls back in order: the argument, the current WindowTitle, the
                ' assembly title, then the assembly file name. Because the argument has a
                ' non-empty default, the fallbacks are used only when a caller passes "".
                If pTitle <> "" Then
                    i = pTitle
                ElseIf WindowTitle <> "" Then
                    i = WindowTitle
                ElseIf My.Application.Info.Title <> "" Then
                    i = My.Application.Info.Title
                Else
                    i = Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
                End If
                WindowTitle = i
                ' Passing the current trace level guarantees the title line passes the level >=
                ' myTraceLevel filter whatever the level is.
                Call info(i, myTraceLevel, "")
                If pTraceStatus Then
                    outputInfo()
                End If
            End If
        Catch ex As Exception
            Debug.Write(ex.ToString)
        End Try
    End Sub

    Private Shared Sub outputInfo()
        Try
            Dim stuff1 As String = My.Application.Info.Copyright
            Dim Stuff2 As String = My.Application.Info.CompanyName

            Dim Stuff3 As String = System.Environment.OSVersion.ToString
            Dim my_machine_name As String = "Machine Name = " + System.Environment.MachineName.ToString()

            info(stuff1, myTraceLevel)
            info(Stuff2, myTraceLevel)
            info(Stuff3, myTraceLevel)
            info(my_machine_name, myTraceLevel)

        Catch ex As Exception
            Debug.Write(ex.ToString)
        End Try
    End Sub

    Public Shared Sub info(ByVal s As String, Optional ByVal level As VELVIVANLogLevel = VELVIVANLogLevel.Info, Optional ByVal details As String = "")
        Try
            ' Counts every call, including those from the report methods, outputInfo and the
            ' marker button, not only Info-level messages.
            infocount += 1
            ' A first message while tracing is on creates and shows the form, and opens a new log
            ' file if logging is on.
            If theTraceWindow Is Nothing Then
                If myTracingOn Then
                    theTraceWindow = New VELVIVANLogForm
                    theTraceWindow.Show()
                    If MyLogFileOn Then
                        Dim LogFilePath As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\" + LogFileRoot
                        ' The file name is eaFormsLogFile followed by the current time as
                        ' yyyyMMdd_HHmmss and .txt, so each opened session gets its own file. Two
                        ' opens in the same second share a name, and append mode then adds to that
                        ' file.
                        Dim LogFileName As String = LogFilePath + String.Format("{0:yyyyMMdd_HHmmss}.txt", DateTime.Now)
                        myStreamWriter = New StreamWriter(LogFileName, True, System.Text.Encoding.UTF8)
                        myStreamWriter.AutoFlush = True
                        myStreamWriter.WriteLine("Starting log file session @ " + Now.ToString)
                    End If
                End If
            End If
            If level >= myTraceLevel Then
                If myTracingOn Or TraceWindowStatus Then
                    ' A form closed through the window's own close box is disposed but still
                    ' referenced, so a new instance replaces it here.
                    If theTraceWindow.IsDisposed Then
                        theTraceWindow = New VELVIVANLogForm
                    End If
                    theTraceWindow.Show()
                    ' The same timestamped text goes to both the list and the file.
                    s = Now & " -  " & s
                    theTraceWindow.LBTrace.Items.Add(s)
                    ' Selecting the new last line scrolls it into view and fires
                    ' LBTrace_SelectedIndexChanged. That event runs before addDetails stores the
                    ' details, so addDetails enables the button itself.
                    theTraceWindow.LBTrace.SelectedIndex = theTraceWindow.LBTrace.Items.Count - 1
                    If Not details = "" Then
                        theTraceWindow.addDetails(details)
                    End If

                    ' check the status of the logging form windows opening
                    If MyLogFileOn And (myStreamWriter Is Nothing) Then
                        ' open the same log file and so as not to interfere with the normal log file info
                        Dim LogFilePath As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\" + LogFileRoot
                        Dim LogFileName As String = LogFilePath + String.Format("{0:yyyyMMdd_HHmmss}.txt", DateTime.Now)
                        myStreamWriter = New StreamWriter(LogFileName, True, System.Text.Encoding.UTF8)
                        myStreamWriter.AutoFlush = True
                        myStreamWriter.WriteLine("Starting log file session @ " + Now.ToString)
                    End If
                    ' write the stuff out, making it easier to read to the log file if necessary
                    If MyLogFileOn And Not myStreamWriter Is Nothing Then
                        ' Adding vbCrLf before WriteLine leaves a blank line between entries in
                        ' the file.
                        s = s + vbCrLf
                        myStreamWriter.WriteLine(s)
                    End If
                    ' show an item to everyone so we know what is happeneing
                    theTraceWindow.Refresh()
                End If
            End If
        Catch ex As Exception
            Debug.Write(ex.ToString)
        End Try
    End Sub
    Public Shared Sub reportAppError(ByVal s As String, Optional ByVal errorString As String = "")
        Try
            errorcount += 1
            Dim mSTack As New StackTrace()
            ' Frame 0 is this method and frame 1 its caller, so the message reads like
            ' CallerClass>>CallerMethod error: text.
            Dim methodName As String = mSTack.GetFrame(1).GetMethod().Name
            Dim className As String = mSTack.GetFrame(1).GetMethod().ReflectedType.Name

            ' Application errors are logged at App level, so they are hidden when the trace level
            ' is Critical.
            VELVIVANLogForm.info(className & ">>" & methodName & " error: " & s, VELVIVANLogLevel.App, errorString)

        Catch ex As Exception
            VELVIVANLogForm.info("VELVIVANLogger: reportAppError exception", VELVIVANLogLevel.Critical, ex.ToString)
        End Try
    End Sub
    Public Shared Sub reportException(ByVal s As String, Optional ByVal errorString As String = "")
        Try
            exceptioncount += 1
            Dim mSTack As New StackTrace()
            Dim methodName As String = mSTack.GetFrame(1).GetMethod().Name
            Dim className As String = mSTack.GetFrame(1).GetMethod().ReflectedType.Name

            ' Exceptions are also logged at App level. Only the counter and the word exception
            ' distinguish them from application errors.
            VELVIVANLogForm.info(className & ">>" & methodName & " exception: " & s, VELVIVANLogLevel.App, errorString)

        Catch ex As Exception
            VELVIVANLogForm.info("VELVIVANLogger: reportAppException exception", VELVIVANLogLevel.Critical, ex.ToString)
        End Try
    End Sub
    Public Shared Sub reportCriticalError(ByVal s As String, Optional ByVal errorString As String = "")
        Try
            criticalcount += 1
            Dim mSTack As New StackTrace()
            Dim methodName As String = mSTack.GetFrame(1).GetMethod().Name
            Dim className As String = mSTack.GetFrame(1).GetMethod().ReflectedType.Name

            ' Critical errors use the highest level and so pass the filter at every trace level.
            VELVIVANLogForm.info(className & ">>" & methodName & " error: " & s, VELVIVANLogLevel.Critical, errorString)

        Catch ex As Exception
            VELVIVANLogForm.info("VELVIVANLogger: Error reporting error", VELVIVANLogLevel.Critical, ex.ToString)
        End Try
    End Sub
    Private Sub addDetails(ByVal s As String)
        ' adds details to the dictionary to be displayed when needed
        ' displayed when the selection on the listbox changex via the event LBTrace_SelectedIndexChanged
        btMoreDetails.Enabled = True ' enable button only when something in the dictionart
        ' The key is the index of the line info has just added. BTClear_Click clears list and
        ' dictionary together, so keys stay aligned with list indices; a duplicate key would
        ' throw, which info catches.
        detailsDictionary.Add(LBTrace.Items.Count - 1, s)
    End Sub

    Private Sub BTHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTCancel.Click
        ' Hides without disposing, so the list and its details remain for the next Show.
        theTraceWindow.Visible = False
    End Sub

    Private Sub BTCancelTracing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTCancelTracing.Click
        ' Dropping the reference before Close makes the next trace request build a fresh form. The
        ' setTraceWindowStatus call after Close then finds no instance and only clears
        ' TraceWindowStatus.
        theTraceWindow = Nothing
        myTracingOn = False
        Me.Close()
        setTraceWindowStatus(False)
    End Sub

    Private Sub BTClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTClear.Click
        LBTrace.Items.Clear()
        detailsDictionary.Clear()
        btMoreDetails.Enabled = False
    End Sub

    Private Sub RBCritical_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBCritical.CheckedChanged
        myTraceLevel = VELVIVANLogLevel.Critical
        My.Settings.TraceLevel = VELVIVANLogLevel.Critical
        My.Settings.Save()
        btMarker.Enabled = False
    End Sub

    Private Sub RBApplication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBApplication.CheckedChanged
        myTraceLevel = VELVIVANLogLevel.App
        My.Settings.TraceLevel = VELVIVANLogLevel.App
        My.Settings.Save()
        btMarker.Enabled = False
    End Sub

    Private Sub RBAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBAll.CheckedChanged
        myTraceLevel = VELVIVANLogLevel.Info
        My.Settings.TraceLevel = VELVIVANLogLevel.Info
        My.Settings.Save()
        btMarker.Enabled = True
    End Sub

    Private Sub BTCopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTCopyToClipboard.Click
        ' The header keeps the text non-empty even when the list is empty, which Clipboard.SetText
        ' requires.
        Dim theLBText As String = "Trace Information" + vbCrLf + _
                "==========================" + vbCrLf + vbCrLf
        For Each itm As String In LBTrace.Items
            theLBText += itm + vbCrLf
        Next
        Clipboard.Clear()
        Clipboard.SetText(theLBText)
    End Sub

    Private Sub btMoreDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMoreDetails.Click
        Dim index As Integer = LBTrace.SelectedIndex
        If index >= 0 Then
            ' Lines without stored details show nothing.
            If detailsDictionary.ContainsKey(index) Then
                MsgBox(detailsDictionary(index), MsgBoxStyle.SystemModal, "Error details")
            End If
        End If
    End Sub

    Private Sub btMarker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMarker.Click
        Try
            info("================== " + DateTime.Now.ToString + "======================")
        Catch ex As Exception
            Debug.Write(ex.ToString)
        End Try
    End Sub

    Private Sub BTHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTHelp.Click
        ' call help handle
        Try
            ' With no handler registered, Invoke throws; the exception is caught and only written
            ' to debug output.
            myHelpHandle.Invoke()
        Catch ex As Exception
            Debug.Write(ex.ToString)
        End Try
    End Sub

    Private Sub LBTrace_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBTrace.SelectedIndexChanged
        Dim index As Integer = LBTrace.SelectedIndex
        If index >= 0 Then
            ' Keeps the More Details button in step with whether the selected line has stored
            ' details.
            If detailsDictionary.ContainsKey(index) Then
                btMoreDetails.Enabled = True
            Else
                btMoreDetails.Enabled = False
            End If
        Else
            btMoreDetails.Enabled = False
        End If
    End Sub
End Class
