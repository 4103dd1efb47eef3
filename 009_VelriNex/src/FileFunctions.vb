' Wraps the Windows Forms save and open file dialogs and a registry lookup of an install folder.
' Each dialog function prefills a name, starts in My Documents, sets filters from an extension or
' mode, and returns the chosen path or a fallback on cancel. getInstalledPath reads up to three
' registry locations in turn and keeps the first non-empty result in My.Settings.InstallPath. It
' saves the settings before returning that value. Exceptions are reported to VELVIVANLogForm
' rather than raised.
Imports System.Windows.Forms
Imports System.IO
Imports Microsoft.Win32
Imports PririLia

Public Module FileFunctions

    ' ========================================================================
    Friend Function getInstalledPath() As String
        ' ========================================================================
        Try
            ' look for user installed
            My.Settings.InstallPath = Registry.GetValue("HKEY_CURRENT_USER\Software\DorviBex\eaForms", "ProgramDir", "c:\Program Files\eaForms")
            ' Registry.GetValue gives Nothing when the key is missing, and Nothing compares equal
            ' to "" in Visual Basic, so only a missing key moves the search on. An existing key
            ' without ProgramDir yields the built-in default folder and ends the search.
            If My.Settings.InstallPath = "" Then
                ' failed so fallback to the old Wow64 example
                My.Settings.InstallPath = Registry.GetValue("HKEY_LOCAL_MACHINE\Software\WOW6432NODE\DorviBex\eaForms", "ProgramDir", "c:\Program Files\eaForms")
                ' fall and end up with the current general default.
            End If
            ' The same test runs again, so the plain HKEY_LOCAL_MACHINE key is read only when both
            ' earlier keys are missing.
            If My.Settings.InstallPath = "" Then
                ' failed so fallback to another Wow64 example
                My.Settings.InstallPath = Registry.GetValue("HKEY_LOCAL_MACHINE\Software\DorviBex\eaForms", "ProgramDir", "c:\Program Files\eaForms")
                ' fall and end up with the current general default.
            End If

            ' Saving persists whatever path was found, including the built-in default folder.
            My.Settings.Save()
        Catch ex As Exception
            VELVIVANLogForm.reportException("Installed path - registery check failed " + ex.ToString, "")
        End Try
        ' After an exception, the value last stored in the setting is returned, whether from this
        ' call or an earlier run.
        Return My.Settings.InstallPath
    End Function

    ' ==============================================================
    Public Function GetASaveAsFilename(ByVal pFileName As String _
                                         , ByVal myFileDialogTitle As String _
                                         , Optional ByVal pExt As String = "XML" _
                                         , Optional ByVal pEmptyOnCancel As Boolean = False) As String
        ' ==============================================================
        '
        ' Raises a FileSave dialog, initialised with the input filename. 
        ' Returns the chosen filename (unchanged if the User cancels out, or "" with pEmptyOnCancel)
        '
        Try
            Dim myFileName As String

            myFileName = pFileName
            ' An empty input name becomes a default file in My Documents, so the dialog always
            ' opens with a name filled in.
            If pFileName = "" Then myFileName = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\eaFormsScreenDefinitions.xml"
            ' Create a file dialog and show it
            Using filenamedialog As New SaveFileDialog

            filenamedialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            If pExt <> "" Then
                ' With pExt "XML" the filter is "Files (*.XML)|*.XML", and AddExtension adds that
                ' extension when the user types a bare name.
                filenamedialog.Filter = "Files (*." & pExt & ")|*." & pExt
                filenamedialog.DefaultExt = pExt
            Else
                ' An empty pExt offers all files first and XML second; the FilterIndex of 1 below
                ' selects the all-files entry.
                filenamedialog.Filter = "All Files (*.*)|*.*|XML Files (*.xml)|*.xml||"
                filenamedialog.DefaultExt = ".xml"
            End If
            filenamedialog.FilterIndex = 1
            filenamedialog.RestoreDirectory = True
            filenamedialog.Title = myFileDialogTitle
            filenamedialog.FileName = myFileName
            filenamedialog.AddExtension = True
            ' On cancel the input or default name comes back, so a caller cannot tell a cancel
            ' from choosing that same name, unless it asks for "" with pEmptyOnCancel.
            If filenamedialog.ShowDialog() = DialogResult.OK Then
                myFileName = filenamedialog.FileName
            ElseIf pEmptyOnCancel Then
                myFileName = ""
            End If

            End Using
            Return myFileName

        Catch ex As Exception
            VELVIVANLogForm.reportException("VelriNex File Functions -  Exception with Get a filename", ex.ToString)
        End Try
        ' Reached only after an exception, so errors give "" whatever pEmptyOnCancel is.
        Return ""
    End Function

    ' ==============================================================
    Public Function GetAnImportFromFilename(ByVal pFileName As String _
                                        , ByVal pMode As String _
                                        , Optional ByVal myFileDialogTitle As String = "Load file" _
                                        , Optional ByVal pExt As String = "XML") As String
        ' ==============================================================

        Dim myFileName As String = pFileName

        Try
            ' Create a file dialog and show it
            Using filenamedialog As New OpenFileDialog
            filenamedialog.FileName = myFileName
            filenamedialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            ' Only the exact mode "Lite" restricts the list to .eafd files; any other mode offers
            ' three filters.
            Select Case pMode
                Case "Lite"
                    filenamedialog.Filter = "eafd Files (*.eafd)|*.eafd||"
                    filenamedialog.DefaultExt = ".eafd"
                    filenamedialog.FilterIndex = 1
                Case Else
                    filenamedialog.Filter = "All Files (*.*)|*.*|eafd Files (*.eafd)|*.eafd|XML Files (*.xml)|*.xml||"
                    filenamedialog.DefaultExt = ".xml"
                    ' FilterIndex counts from 1, so 3 selects the XML entry of the three.
                    filenamedialog.FilterIndex = 3
            End Select
            filenamedialog.RestoreDirectory = True
            filenamedialog.Title = myFileDialogTitle
            filenamedialog.AddExtension = True
            ' The dialog will not accept a name that does not exist, so an OK result names a file
            ' that existed at that moment.
            filenamedialog.CheckFileExists = True
            filenamedialog.ValidateNames = True
            filenamedialog.AutoUpgradeEnabled = False
            If filenamedialog.ShowDialog() = DialogResult.OK Then
                myFileName = filenamedialog.FileName
            End If
            End Using

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

        ' On cancel or after an exception the input name comes back unchanged, so callers cannot
        ' tell either case from picking that same file.
        Return myFileName
    End Function

    ' ========================================================================
    Public Function VELVIVAN_CheckFileExists(ByVal pFilename As String) As Boolean
        ' ========================================================================
        If File.Exists(pFilename) Then
            ' File.Exists gives False instead of throwing for Nothing, empty, malformed or
            ' inaccessible paths.
            Return True
        End If
        Return False
    End Function

End Module
