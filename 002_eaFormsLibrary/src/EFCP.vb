' Holds process-wide state and saved user settings for the forms library: the current repository,
' form definition and form stores, the run-time and designer library file paths, and the default
' font and colours. Every member is Shared, so all callers read and write one copy. The file-path
' getters try three sources in order: the in-memory field, then My.Settings, then a file dialog.
' Each resolved path is written back to My.Settings and saved. The font and colour getters return
' the saved setting when one is set and otherwise return presets from ReferenceControlPresets.
Imports System.IO
Imports eaFormslibrary.FormStore
Imports eaFormslibrary.FormDefinitions

Public Class EFCP

    ''' <summary>
    ''' The leading backslash lets each name be appended to a directory path without adding a
    ''' separator.
    ''' </summary>
    Public Const DefaultRTFD As String = "\eaFormsRunTimeFormDefinitionsLibrary.xml"
    Public Const DefaultDFD As String = "\eaFormsDesignerFormDefinitionsLibrary.xml"


    ''' <summary>
    ''' Stays Nothing until eaf_Repository is first assigned.
    ''' </summary>
    Private Shared _Repository As EA.Repository = Nothing
    ''' <summary>
    ''' Starts as a new FormDefinition, so eaf_FD returns an object even before anything assigns
    ''' one.
    ''' </summary>
    Private Shared _FD As New FormDefinition
    Private Shared _RTFS As FS_FormStore
    Public Shared FBFS As FS_FormStore = Nothing
    ''' <summary>
    ''' Cache for RTFSFilename. An empty string means the path is unresolved, and the getter then
    ''' falls back to settings or a dialog.
    ''' </summary>
    Private Shared _RTFSFilename As String = ""


    ''' <summary>
    ''' Cache for DesignerFSFilename, with the same empty-string meaning.
    ''' </summary>
    Private Shared _designerFSFilename As String = ""


    ''' <summary>
    ''' The last* and current-selection fields are public slots with no logic attached, and nothing
    ''' in this class reads them.
    ''' </summary>
    Public Shared lastElement As EA.Element = Nothing
    Public Shared lastPackage As EA.Package = Nothing
    Public Shared lastDiagram As EA.Diagram = Nothing
    Public Shared lastConnector As EA.Connector = Nothing
    Public Shared lastAttribute As EA.Attribute = Nothing
    Public Shared lastMethod As EA.Method = Nothing
    Public Shared currentlySelectedObjectType As EA.ObjectType
    Public Shared currentlySelectedObjectGUID As String = ""

    Public Shared Property eaf_Repository() As EA.Repository
        Get
            Return _Repository
        End Get
        Set(ByVal value As EA.Repository)
            ' The exception is only reported. Execution continues, and the Nothing value is still
            ' stored below.
            If value Is Nothing Then PririLia.velvivanLogger.reportException("Repository set to nothing", "")
            ' The first assignment, or a clear to Nothing, is stored without the change log.
            If _Repository Is Nothing OrElse value Is Nothing Then
                _Repository = value
            Else
                ' A log entry is written only when the project GUID differs. Because the value is
                ' stored either way, a new Repository object for the same project replaces the old
                ' one silently.
                If value.ProjectGUID <> _Repository.ProjectGUID Then _
                    PririLia.velvivanLogger.write("Repository changed from " _
                                               & _Repository.ProjectGUID & " to " _
                                               & value.ProjectGUID, PririLia.velvivanLogger.VELVIVANLogLevel.Info, "")
                _Repository = value
            End If
        End Set
    End Property

    Public Shared Property eaf_FD() As FormDefinition
        Get
            Return _FD
        End Get
        Set(ByVal value As FormDefinition)
            _FD = value
        End Set
    End Property

    Public Shared Property RTFS() As FS_FormStore
        Get
            Return _RTFS
        End Get
        Set(ByVal value As FS_FormStore)
            _RTFS = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike RTFSFilename, this getter never opens a dialog. If the saved path does not exist, it
    ''' saves the examples directory followed by the example filename, without checking that this
    ''' new path exists.
    ''' </summary>
    Public Shared Property AccessRTFilename() As String
        Get
            If Not support.FileFunctions.checkFileExist(My.Settings.RunTimeFSFilename) Then
                My.Settings.RunTimeFSFilename = getExamplesDirectory() & getExamplesFilename()
                My.Settings.Save()
            End If
            Return My.Settings.RunTimeFSFilename
        End Get
        Set(value As String)
            My.Settings.RunTimeFSFilename = value
            My.Settings.Save()
            _RTFSFilename = value
        End Set
    End Property

    Public Shared Property RTFSFilename() As String
        Get
            ' This branch is empty, so the cached path is kept. It is still saved and
            ' existence-checked below.
            If Not _RTFSFilename = "" Then

            ElseIf _RTFSFilename = "" And Not My.Settings.RunTimeFSFilename = "" Then
                _RTFSFilename = My.Settings.RunTimeFSFilename
            Else
                ' The dialog opens in the examples directory, with the example filename prefilled.
                _RTFSFilename = getExamplesFilename()
                Dim myopenfiledialog As New System.Windows.Forms.OpenFileDialog()
                myopenfiledialog.InitialDirectory = getExamplesDirectory()
                myopenfiledialog.FilterIndex = 1
                myopenfiledialog.RestoreDirectory = True
                myopenfiledialog.Title = "Set Run Time Form Definitions library file"
                myopenfiledialog.FileName = _RTFSFilename
                myopenfiledialog.AddExtension = True
                myopenfiledialog.CheckFileExists = True
                myopenfiledialog.ValidateNames = True
                myopenfiledialog.AutoUpgradeEnabled = False
                myopenfiledialog.ShowDialog()
                _RTFSFilename = myopenfiledialog.FileName
                ' An empty dialog result returns "" and leaves the settings untouched.
                If _RTFSFilename = "" Then Return ""
            End If
            ' The setter already updates the field and the settings. The next two lines repeat
            ' that write.
            EFCP.RTFSFilename = _RTFSFilename
            My.Settings.RunTimeFSFilename = _RTFSFilename
            My.Settings.Save()
            ' If the file is missing, the error is reported and both the setting and the cache are
            ' cleared. The getter then returns "", so the next read finds both empty and opens the
            ' dialog again.
            If Not support.FileFunctions.checkFileExist(_RTFSFilename) Then
                PririLia.velvivanLogger.reportApplicationError("Run time form Definition file not found - please check your configuration file is correct " & _RTFSFilename, "")
                My.Settings.RunTimeFSFilename = ""
                My.Settings.Save()
                EFCP.RTFSFilename = ""
            End If

            Return _RTFSFilename
        End Get
        Set(ByVal value As String)
            _RTFSFilename = value
            My.Settings.RunTimeFSFilename = value
            My.Settings.Save()
        End Set
    End Property

    ''' <summary>
    ''' Starts from MyDocuments, then prefers the per-user Examples registry value. If that is
    ''' empty, it reads the machine-wide value. If the first read throws, MyDocuments is returned.
    ''' </summary>
    Private Shared Function getExamplesDirectory() As String
        Dim output As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Try
            Dim regKey As String = "HKEY_CURRENT_USER\SOFTWARE\\DorviBex\eaForms"
            output = Microsoft.Win32.Registry.GetValue(regKey, "Examples", "")
            If output <> "" Then Return output

            Dim regKeyBase As String = "\DorviBex\eaForms"
            ' On a 64-bit OS the machine-wide key is read under Wow6432Node, which is the 32-bit
            ' registry view.
            If Environment.Is64BitOperatingSystem Then
                regKeyBase = "HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\" & regKeyBase
            Else
                regKeyBase = "HKEY_LOCAL_MACHINE\SOFTWARE" & regKeyBase
            End If

            output = Microsoft.Win32.Registry.GetValue(regKeyBase, "Examples", "")

        Catch ex As Exception
            ' Errors are logged but not rethrown. The method returns output as it stood when the
            ' failure happened.
            PririLia.velvivanLogger.DebugWrite(ex.ToString)
        End Try
        Return output
    End Function

    ''' <summary>
    ''' Returns a bare filename with no directory. Callers prefix it with getExamplesDirectory.
    ''' </summary>
    Private Shared Function getExamplesFilename() As String
        Try
            Dim filename As String = "SomeExampleFormDefinitions.xml"
            Return filename
        Catch ex As Exception
            PririLia.velvivanLogger.DebugWrite(ex.ToString)
        End Try
        Return "ENTER VALID FILENAME"
    End Function

    ''' <summary>
    ''' Reads the setting directly, with no cache, no dialog and no existence check. The setter also
    ''' updates the cache that DesignerFSFilename uses.
    ''' </summary>
    Public Shared Property AccessDesignerFilename() As String
        Get
            Return My.Settings.DesignerFSFilename
        End Get
        Set(value As String)
            My.Settings.DesignerFSFilename = value
            My.Settings.Save()
            _designerFSFilename = value
        End Set
    End Property

    Public Shared Property DesignerFSFilename() As String
        Get
            ' This branch is empty, so a non-empty cached path is returned unchanged.
            If Not _designerFSFilename = "" Then

            ElseIf _designerFSFilename = "" And Not My.Settings.DesignerFSFilename = "" Then
                _designerFSFilename = My.Settings.DesignerFSFilename
            Else
                ' A SaveFileDialog with CheckFileExists set to False lets the user name a library
                ' file that does not exist yet. Whatever FileName holds afterwards, including "",
                ' is cached and saved.
                Dim myopenfiledialog As New System.Windows.Forms.SaveFileDialog()
                myopenfiledialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                myopenfiledialog.FilterIndex = 1
                myopenfiledialog.RestoreDirectory = True
                myopenfiledialog.Title = "Set Designer Form Definitions library file"
                myopenfiledialog.FileName = _designerFSFilename
                myopenfiledialog.AddExtension = True
                myopenfiledialog.CheckFileExists = False
                myopenfiledialog.ValidateNames = True
                myopenfiledialog.AutoUpgradeEnabled = False
                myopenfiledialog.ShowDialog()
                ' This setter call already writes the field and the settings. The three lines
                ' after it repeat that write.
                EFCP.DesignerFSFilename = myopenfiledialog.FileName
                _designerFSFilename = myopenfiledialog.FileName
                My.Settings.DesignerFSFilename = _designerFSFilename
                My.Settings.Save()
            End If
            Return _designerFSFilename
        End Get
        Set(ByVal value As String)
            _designerFSFilename = value
            My.Settings.DesignerFSFilename = value
            My.Settings.Save()
        End Set
    End Property


    Private Shared _FG_FormDepth As Integer = 0
    ''' <summary>
    ''' A plain stored integer with no range check.
    ''' </summary>
    Public Shared Property FG_FormDepth() As Integer
        Get
            Return _FG_FormDepth
        End Get
        Set(ByVal value As Integer)
            _FG_FormDepth = value
        End Set
    End Property


    Public Shared Property Font() As System.Drawing.Font
        Get
            ' A saved font of Nothing means none has been set, so the library's default font is
            ' returned.
            If Not My.Settings.Font Is Nothing Then Return My.Settings.Font
            Return eaFormslibrary.reference.ReferenceControlPresets.eaForms_DefaultFont
        End Get
        Set(ByVal value As System.Drawing.Font)
            My.Settings.Font = value
            My.Settings.Save()
        End Set
    End Property


    Public Shared Property FormForeColor() As System.Drawing.Color
        Get
            ' New Drawing.Color equals Color.Empty, which is the value of an unset colour setting,
            ' and in that case the preset is returned. A colour saved as Empty also yields the
            ' preset.
            If Not My.Settings.FormForeColor = New Drawing.Color Then Return My.Settings.FormForeColor
            Return eaFormslibrary.reference.ReferenceControlPresets.eaForms_DefaultFormForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            My.Settings.FormForeColor = value
            My.Settings.Save()
        End Set
    End Property
    ''' <summary>
    ''' Uses the same unset-means-preset rule as FormForeColor.
    ''' </summary>
    Public Shared Property FormBackColor() As System.Drawing.Color
        Get
            If Not My.Settings.FormBackColor = New Drawing.Color Then Return My.Settings.FormBackColor
            Return eaFormslibrary.reference.ReferenceControlPresets.eaForms_DefaultFormBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            My.Settings.FormBackColor = value
            My.Settings.Save()
        End Set
    End Property


    ''' <summary>
    ''' Uses the same unset-means-preset rule for control colours.
    ''' </summary>
    Public Shared Property ControlForeColor() As System.Drawing.Color
        Get
            If Not My.Settings.ControlForeColor = New Drawing.Color Then Return My.Settings.ControlForeColor
            Return eaFormslibrary.reference.ReferenceControlPresets.eaForms_DefaultControlForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            My.Settings.ControlForeColor = value
            My.Settings.Save()
        End Set
    End Property
    Public Shared Property ControlBackColor() As System.Drawing.Color
        Get
            If Not My.Settings.ControlBackColor = New Drawing.Color Then Return My.Settings.ControlBackColor
            Return eaFormslibrary.reference.ReferenceControlPresets.eaForms_DefaultControlBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            My.Settings.ControlBackColor = value
            My.Settings.Save()
        End Set
    End Property

End Class
