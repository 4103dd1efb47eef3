Imports System.Net
Imports System.Windows.Forms
Imports System.IO
Imports System.Security
Imports System.Security.AccessControl
Imports eaFormsLibrary
Imports eaFormsGenerator
Imports VelriNex.eaTools
Imports VelriNex.eaRepositoryTools
Imports VelriNex.ControlUtilities
Imports VelriNex.eaPasswordCrypto
Imports PririLia.VELVIVANLogForm

''' <summary>
''' Reads a line-based configuration file, either a local path or an address fetched over HTTP, and
''' applies its entries to the application's saved settings and to the EA repository.
''' loadConfigurationFile must run first: it parses each KEY{value} line into the Friend fields.
''' Each Update method then reads one of those fields and either persists it to My.Settings or
''' copies files into per-user application data folders before pointing settings or the repository
''' at them. Remote files are fetched through one WebClient held in a field and released by Dispose.
''' Errors are reported through the logging helpers rather than thrown, so callers get partial
''' results instead of exceptions.
''' </summary>
Friend Class ConfigurationFile
    Implements IDisposable
    ''' <summary>
    ''' Ten-digit number in yyyyMMddHH form, taken from the file's DATE line or from the clock; zero
    ''' until loadConfigurationFile sets it.
    ''' </summary>
    Friend newconfigDate As UInt32 = 0
    ''' <summary>
    ''' Raw value of each MDG line in file order; quotes and a leading environment variable are
    ''' resolved later in UpdateMDGs.
    ''' </summary>
    Friend mdgfiles As New ArrayList
    ''' <summary>
    ''' Each US value, expected as name:value and interpreted by UpdateUserSettings.
    ''' </summary>
    Friend UserSettings As New ArrayList
    ''' <summary>
    ''' Holds the last RTKEY value seen; while it is empty, UpdateRunTimeLicenceKey leaves the
    ''' stored key untouched.
    ''' </summary>
    Friend RunTimeLicenceKey As String = ""
    ''' <summary>
    ''' Every GP value in file order, duplicates included; UpdateImportedPasswords filters out those
    ''' already stored.
    ''' </summary>
    Friend GPs As New ArrayList
    ''' <summary>
    ''' Last FD value seen; UpdateFD and UpdateLocalFD overwrite it with its environment-expanded
    ''' form.
    ''' </summary>
    Friend FDFileName As String = ""
    Private ConfigurationFileName As String = ""
    Private myRepository As EA.Repository
    Private Const cHttp As String = "http://"
    ''' <summary>
    ''' GetConfigurationFile assigns a new instance on each remote load, and UpdateMDGs and UpdateFD
    ''' create one only if none exists yet, so later downloads reuse it until Dispose.
    ''' </summary>
    Private myWebClient As WebClient
    ''' <summary>
    ''' These lower-case names are compared with the text before the first colon of a US entry after
    ''' that text is lower-cased.
    ''' </summary>
    Private Const cSettingTrace As String = "trace"
    Private Const cSettingLog As String = "log"
    Private Const cSettingGeneric As String = "generic"
    Private Const cSettingConfigFile As String = "configfile"
    Private Const cSettingComposite As String = "composite"
    Private Const cSettingRTF As String = "rtftv"
    Private Const cSettingAutoFD As String = "autofd"
    Private Const cSettingTab As String = "tab"
    Private Const cSettingToolTips As String = "tooltips"
    Private Const cSettingEnabled As String = "enabled"

    ''' <summary>
    ''' The repository is only used by UpdateMDGs to activate and query technologies, so it must be
    ''' open by the time that method runs.
    ''' </summary>
    Public Sub New(ByVal pRepository As EA.Repository)
        MyBase.New()
        myRepository = pRepository
    End Sub

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False nothing is released; any exception from disposal is reported
        ' rather than propagated.
        Try
            If disposing Then
                If myWebClient IsNot Nothing Then
                    myWebClient.Dispose()
                End If
            End If
            ' Release unmanaged resources.
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try
    End Sub


#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        ' Passes True so the WebClient is released, then tells the runtime no finalization is
        ' needed for this object.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Fills the Friend fields from the file in two passes and returns False only if an exception
    ''' was caught; a missing or empty file still returns True with the fields unchanged.
    ''' </summary>
    Public Function loadConfigurationFile(ByVal pConfigurationFileName As String) As Boolean
        Try
            ' This function loads formatting information from a named file
            Dim expandedConfigurationFileName As String = If(pConfigurationFileName <> "", pConfigurationFileName, "")
            If expandedConfigurationFileName = "" Then
                info("No configuration filename")
            End If
            ' An empty name makes GetConfigurationFile find no file and return an empty list, so
            ' processing falls through to Return True.
            Dim fileInformation As ArrayList = GetConfigurationFile(expandedConfigurationFileName)
            Dim element As String = ""

            If fileInformation.Count > 0 Then
                Dim parts() As String
                ' The first pass looks only for DATE, so newconfigDate is known before the second
                ' pass reads the other keys.
                For Each s As String In fileInformation
                    ' For the line "MDG{C:\a.xml}", splitting on "{" gives "MDG" and "C:\a.xml}",
                    ' and the next step trims the closing brace to give "C:\a.xml".
                    parts = s.Split("{"c)
                    If parts.Length > 1 Then
                        If parts(1).Length > 1 Then
                            parts(1) = Strings.Left(parts(1), parts(1).Length - 1)
                        End If
                        Select Case parts(0)
                            Case "DATE"
                                newconfigDate = Convert.ToUInt32(parts(1))
                                ' Only the first DATE line counts; later ones are ignored.
                                Exit For
                        End Select
                    End If
                Next
                ' OK - no DATE then just use now...
                If newconfigDate >= My.Settings.LastConfigurationFileDate Or newconfigDate = 0 Then newconfigDate = getDateStamp()

                For Each s As String In fileInformation
                    parts = s.Split("{"c)
                    If parts.Length > 1 Then
                        If parts(1).Length > 1 Then
                            parts(1) = Strings.Left(parts(1), parts(1).Length - 1)
                        End If
                        ' Keys are matched case-sensitively; unknown keys and lines without "{"
                        ' are skipped.
                        Select Case parts(0)
                            Case "GP"
                                ' GP, MDG and US lines accumulate in the lists, while RTKEY and FD
                                ' keep only the last value seen.
                                GPs.Add(parts(1))

                            Case "MDG"
                                mdgfiles.Add(parts(1))

                            Case "RTKEY"
                                RunTimeLicenceKey = parts(1)

                            Case "TEST"
                                Dim testValue As String = parts(1)

                            Case "FD"
                                FDFileName = parts(1)
                            Case "US"
                                UserSettings.Add(parts(1))
                        End Select
                    End If
                Next
            End If
            Return True
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
        Return False
    End Function

    Private Function getDateStamp() As UInt32
        Try
            ' Hours use the 24-hour clock, so 9 p.m. gives a stamp ending in 21; the ten digits
            ' still fit in a UInt32.
            Dim ss As String = DateTime.Now.ToString("yyyyMMddHH")
            Dim rr As UInt32 = Convert.ToUInt32(ss)
            Return rr
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Returns the file's lines in order, without line terminators. A remote address is first
    ''' downloaded to a timestamped copy and then read, a missing local file yields an empty list,
    ''' and after an exception the lines read so far are returned.
    ''' </summary>
    Public Function GetConfigurationFile(ByVal ConfigurationFileName As String) As ArrayList
        Dim myArray As New ArrayList
        Try
            If Strings.Left(ConfigurationFileName, Len(cHttp)) = cHttp Then
                Dim myApplicationData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                Dim myEABase As String = myApplicationData & "\DorviBex\eaForms\"
                If Not Directory.Exists(myEABase) Then
                    Directory.CreateDirectory(myEABase)
                End If
                ' Seconds are part of the name, so each load keeps its own downloaded copy in the
                ' application data folder.
                Dim myBackupFile = myEABase & "Backup_" & String.Format("{0:yyyyMMdd_HHmmss}", DateTime.Now) & "_ConfigFile.txt"
                Dim myUri As New Uri(ConfigurationFileName)
                myWebClient = New WebClient
                ' DownloadFile writes the whole response to disk before the file is read back line
                ' by line.
                myWebClient.DownloadFile(myUri, myBackupFile)
                If File.Exists(myBackupFile) Then
                    Using myStreamReader As New StreamReader(myBackupFile)
                        Dim lineCounter As Integer = 0
                        While Not myStreamReader.EndOfStream
                            myArray.Add(myStreamReader.ReadLine())
                        End While
                    End Using
                End If
            Else
                If File.Exists(ConfigurationFileName) Then
                    Using myStreamReader As New StreamReader(ConfigurationFileName)
                        Dim lineCounter As Integer = 0
                        While Not myStreamReader.EndOfStream
                            myArray.Add(myStreamReader.ReadLine())
                        End While
                    End Using
                End If
            End If
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
        Return myArray
    End Function

    ''' <summary>
    ''' Adds each GP value not already in the RTPWs setting and returns how many were added; a value
    ''' repeated within the file is counted once, because its second occurrence is already in the
    ''' collection.
    ''' </summary>
    Friend Function UpdateImportedPasswords() As Integer
        ' This function imports passwords to the pw management and re-encrypts them with the new user key...
        Dim passwordCounter As Integer = 0
        Try
            If GPs.Count > 0 Then
                For Each password As String In GPs
                    ' Have we used this one before
                    If My.Settings.RTPWs Is Nothing Then
                        ' The setting starts as Nothing until something is stored, so the
                        ' collection is created before first use.
                        My.Settings.RTPWs = New System.Collections.Specialized.StringCollection
                    End If
                    ' StringCollection.Contains compares strings exactly, so values differing only
                    ' in case are stored separately.
                    If My.Settings.RTPWs.Contains(password) Then
                        ' do nothing
                    Else
                        My.Settings.RTPWs.Add(password)
                        passwordCounter += 1
                        ' Saving after each addition keeps the values already imported even if a
                        ' later iteration throws.
                        My.Settings.Save()
                    End If
                Next
            End If
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
        If passwordCounter > 0 Then
            info("Configuration file information - Form passwords imported: " & passwordCounter) ' Not a problem - just - information
        End If
        Return passwordCounter
    End Function

    ''' <summary>
    ''' Copies the RTKEY value into the CryptoKey setting and saves it; an empty value changes
    ''' nothing.
    ''' </summary>
    Friend Sub UpdateRunTimeLicenceKey()
        Try
            If RunTimeLicenceKey <> "" Then
                My.Settings.CryptoKey = RunTimeLicenceKey
                My.Settings.Save()
            End If
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Places each MDG file in the folder under roaming application data where the repository looks
    ''' for technologies, backing up any file of the same name. It then activates the technology
    ''' described in the placed file. A failure on one entry skips only that entry, except errors
    ''' caught by the outer handlers, which end the loop.
    ''' </summary>
    Friend Sub UpdateMDGs()
        Try

            If mdgfiles.Count > 0 Then
                ' Locate EA's shared repository where EA looks for MDG Files
                Dim myApplicationData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                Dim myEABase As String = myApplicationData & "\Sparx Systems\EA\MDGTechnologies\"
                If Not Directory.Exists(myEABase) Then
                    Directory.CreateDirectory(myEABase)
                End If
                ' We copy the mdg files into EA shared repository
                For Each mdg As String In mdgfiles
                    ' A quoted entry such as "%APPDATA%\x.xml" with its quotes becomes
                    ' %APPDATA%\x.xml, which replaceEnvironment then expands.
                    mdg = mdg.Replace("""", "").Trim
                    mdg = replaceEnvironment(mdg)
                    ' Deciding where the files should be copied from... 
                    Dim mFilename As String = Path.GetFileName(mdg)
                    ' Just checking that a file has been specified... 
                    If mFilename = "" Then
                        Continue For
                    End If
                    Dim mySharedImportLocation As String = ""
                    mySharedImportLocation = myEABase & mFilename
                    If Strings.Left(mdg, Len(cHttp)) = cHttp Then
                        Dim mdgWebClient = New System.Net.WebClient
                        Dim backupFilename As String = ""
                        ' The existing file is moved, not copied, so the download writes to a free
                        ' target name and the .bak copy is what a failure restores.
                        If File.Exists(mySharedImportLocation) Then
                            backupFilename = myEABase & "Backup_" & String.Format("{0:yyyyMMdd_HHmmss}", DateTime.Now) & "_" & mFilename
                            ' ChangeExtension replaces the original extension, so
                            ' Backup_<time>_x.xml becomes Backup_<time>_x.bak.
                            backupFilename = Path.ChangeExtension(backupFilename, ".bak")
                            File.Move(mySharedImportLocation, backupFilename)
                        End If
                        Try
                            If myWebClient Is Nothing Then myWebClient = New System.Net.WebClient
                            myWebClient.DownloadFile(mdg, mySharedImportLocation)
                        Catch ex As Exception
                            PririLia.VELVIVANLogForm.reportAppError("Failed to copy MDG file " & mdg & " please check configuration file")
                            ' If a backup was made, it is copied back so the previous file stays
                            ' available after a failed download.
                            If backupFilename <> "" Then File.Copy(backupFilename, mySharedImportLocation, True)
                            Continue For
                        End Try
                    Else
                        ' just copy the file and save a copy...
                        ' make simple backup...
                        If (Not File.Exists(mdg)) Then
                            reportAppError("Input file not found Filename: " & mdg)
                            Continue For
                        End If
                        ' For a local source, the current file is copied to the backup first and
                        ' only then overwritten with the new one.
                        If File.Exists(mySharedImportLocation) Then
                            Dim backupFilename As String = myEABase & "Backup_" & String.Format("{0:yyyyMMdd_HHmmss}", DateTime.Now) & "_" & mFilename
                            backupFilename = Path.ChangeExtension(backupFilename, ".bak")
                            Try
                                File.Copy(mySharedImportLocation, backupFilename)
                                File.Copy(mdg, mySharedImportLocation, True)
                            Catch ex As FieldAccessException
                                PririLia.VELVIVANLogForm.reportException("Backup file with same name exists - not updated")
                            End Try
                        Else
                            Try
                                File.Copy(mdg, mySharedImportLocation, True)
                            Catch ex As FieldAccessException
                                PririLia.VELVIVANLogForm.reportException("Backup file with same name exists - not updated")
                            End Try
                        End If
                    End If
                    ' Activation runs only if a file is in place, whether it was just copied,
                    ' downloaded or restored from backup.
                    If File.Exists(mySharedImportLocation) Then
                        ' The technology id is read from the placed file itself, so it comes from
                        ' the file's content, not from the configured path.
                        Dim title As MDGDescriptions = MDGInformation.ReadMDGDescription(mySharedImportLocation)
                        Dim activateResults As Boolean = myRepository.ActivateTechnology(title.MDGid)
                        Dim isEnabled As Boolean = myRepository.IsTechnologyEnabled(title.MDGid)
                        If isEnabled Then info("Configuration file - MDG file enabled " & mySharedImportLocation)
                    End If
                Next
            End If
        Catch ex As FileNotFoundException
            PririLia.VELVIVANLogForm.info("File not found, Filename:" & ex.FileName)
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Only "true" in any letter case gives True; "yes", "1" or any other text gives False.
    ''' </summary>
    Private Function settingValueFormattedBoolean(ByVal pValue As String) As Boolean
        Try
            pValue = pValue.ToLower
            If pValue = "true" Then
                Return True
            End If
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Applies each name:value US entry to a matching setting. Most settings are changed only when
    ''' the value is non-empty, but log, trace and rtftv are set even from an empty value, which
    ''' makes them False.
    ''' </summary>
    Friend Sub UpdateUserSettings()
        Try
            If UserSettings.Count > 0 Then
                Dim preference As String
                Dim settingName As String
                Dim settingValue As String
                For Each preference In UserSettings
                    settingName = ""
                    settingValue = ""
                    preference = preference.Trim
                    ' For "configfile:C:\a.txt", InStr returns the 1-based position 11 of the
                    ' first colon, giving the name "configfile" and the value "C:\a.txt"; later
                    ' colons stay in the value.
                    Dim index As Integer = InStr(preference, ":")
                    ' An entry without a colon changes nothing, but settings are still saved after
                    ' it.
                    If index > 0 Then
                        settingName = Strings.Left(preference, index - 1)
                        settingValue = Strings.Right(preference, preference.Length - index)
                        settingName = settingName.ToLower
                        Select Case settingName
                            Case cSettingEnabled
                                If settingValue <> "" Then
                                    My.Settings.Intercept = settingValueFormattedBoolean(settingValue)
                                    info("Setting intercept set: " & CStr(My.Settings.Intercept))
                                End If

                            Case cSettingAutoFD
                                If settingValue <> "" Then
                                    My.Settings.Autoload = settingValueFormattedBoolean(settingValue)
                                    info("Setting autoload set: " & CStr(My.Settings.Autoload))
                                    ' Not actually processed until later when we have the repository open...

                                End If

                            Case cSettingComposite
                                If settingValue <> "" Then
                                    My.Settings.InterceptComposites = settingValueFormattedBoolean(settingValue)
                                    info("Setting intercept composites set: " & CStr(My.Settings.InterceptComposites))
                                End If

                            Case cSettingConfigFile 'configfile
                                If settingValue <> "" Then
                                    ' A leading %VAR% is expanded before storing, so the saved
                                    ' path is concrete.
                                    My.Settings.ConfigurationFile = replaceEnvironment(settingValue)
                                    info("Setting configuration file set: " & My.Settings.ConfigurationFile)

                                End If
                            Case cSettingGeneric
                                If settingValue <> "" Then
                                    My.Settings.EnableGeneric = settingValueFormattedBoolean(settingValue)
                                    info("Setting enable generic eaforms set: " & CStr(My.Settings.EnableGeneric))
                                End If

                            Case cSettingLog
                                ' Logging and tracing are switched through shared flags rather
                                ' than My.Settings, so they are not saved.
                                LogFileOn = settingValueFormattedBoolean(settingValue)

                            Case cSettingTab
                                If settingValue <> "" Then
                                    My.Settings.TabAsDefault = settingValueFormattedBoolean(settingValue)
                                    info("Setting TabAsDefault set: " & CStr(My.Settings.TabAsDefault))
                                End If

                            Case cSettingToolTips
                                If settingValue <> "" Then
                                    My.Settings.EnableToolTips = settingValueFormattedBoolean(settingValue)
                                    info("Setting EnableToolTips set: " & CStr(My.Settings.EnableToolTips))
                                End If

                            Case cSettingRTF ' TaggedValueAsRTF
                                My.Settings.TaggedValueAsRTF = settingValueFormattedBoolean(settingValue)
                                My.Settings.Save()

                            Case cSettingTrace
                                TracingOn = settingValueFormattedBoolean(settingValue)
                        End Select
                    End If
                    ' Saving after each entry keeps the entries already applied even if a later
                    ' one throws.
                    My.Settings.Save()
                Next
            End If
        Catch ex As FileNotFoundException
            info("File not found, Filename:" & ex.FileName)
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Expands only a leading %NAME%. For %APPDATA%\x\y.xml the name is APPDATA and the rest is
    ''' \x\y.xml, and the result is that variable's value followed by \x\y.xml. Input without a
    ''' leading percent sign, or without a closing one, is returned only trimmed.
    ''' </summary>
    Private Function replaceEnvironment(ByVal pName As String) As String
        Try
            pName = pName.Trim()
            Dim varName As String = ""
            Dim startWith As String = Strings.Left(pName, 1)
            If startWith = "%" Then
                Dim parts As String = Strings.Right(pName, pName.Length - 1)
                Dim index As Integer = InStr(parts, "%")
                If index > 0 Then
                    varName = Strings.Left(parts, index - 1)
                    pName = Strings.Right(parts, parts.Length - index)
                    ' With "%%abc" the name is empty, so the two percent signs are dropped and
                    ' "abc" is returned.
                    If varName <> "" Then
                        ' An undefined variable returns Nothing, which concatenates as empty,
                        ' leaving just the remainder of the path.
                        Dim myExpanded As String = System.Environment.GetEnvironmentVariable(varName)
                        pName = myExpanded & pName
                    End If
                End If
            End If
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
        Return pName
    End Function

    ''' <summary>
    ''' Copies the FD file into the application's folder under roaming application data, keeping a
    ''' timestamped .bak of any file it replaces, then saves the copy's path to RunTimeFDFilename.
    ''' </summary>
    Friend Sub UpdateFD()
        ' Copy the Form Definition file into the application folder - making a backup ; backing up the old file...
        Try
            ' Localisation...
            If FDFileName <> "" Then
                FDFileName = FDFileName.Replace("""", "").Trim
                FDFileName = replaceEnvironment(FDFileName)

                Dim myApplicationData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                Dim myEABaseApp As String = myApplicationData & "\DorviBex\"
                Dim myEABase As String = myApplicationData & "\DorviBex\eaForms\"
                If Not Directory.Exists(myEABase) Then Directory.CreateDirectory(myEABase)
                ' Check there is not a file there already... if there is then create backup of formdefinition.xml in local applicationfolder
                ' Check there is a file to copy - if so then copy it and then reset the filename...
                Dim myFDName As String = Path.GetFileName(FDFileName)
                Dim myImportLoc As String = ""
                ' A value ending in a path separator has no file name, so the method reports it
                ' and stops without changing settings.
                If myFDName <> "" Then
                    myImportLoc = myEABase & myFDName
                Else
                    info("Unable to process configuration file - filename")
                    Exit Sub
                End If

                If Strings.Left(FDFileName, Len(cHttp)) = cHttp Then
                    Dim backupFilename As String = ""
                    If File.Exists(myImportLoc) Then
                        backupFilename = myEABase & "Backup_" & String.Format("{0:yyyyMMdd_HHmmss}", DateTime.Now) & "_" & myFDName
                        backupFilename = Path.ChangeExtension(backupFilename, ".bak")
                        ' The existing copy is moved aside, so a failed download can be undone by
                        ' restoring the backup.
                        File.Move(myImportLoc, backupFilename)
                    End If
                    Try
                        If myWebClient Is Nothing Then myWebClient = New System.Net.WebClient
                        myWebClient.DownloadFile(FDFileName, myImportLoc)
                    Catch ex As Exception
                        reportAppError("Failed to copy Form Definition file " & FDFileName & " please check configuration file")
                        ' The previous file is restored and the setting is left unchanged because
                        ' the method exits here.
                        If backupFilename <> "" Then File.Copy(backupFilename, myImportLoc, True)
                        Exit Sub
                    End Try
                    If (Not File.Exists(myImportLoc)) Then
                        File.Copy(backupFilename, myImportLoc)
                    End If
                Else
                    ' A missing local source stops the method before any backup is made or any
                    ' setting changes.
                    If Not File.Exists(FDFileName) Then
                        reportAppError("Form Definition file not found - please check your configuration file is correct " & FDFileName)
                        Exit Sub
                    End If
                    If File.Exists(myImportLoc) Then
                        Dim backupFilename As String = myEABase & "Backup_" & String.Format("{0:yyyyMMdd_HHmmss}", DateTime.Now) & "_" & myFDName
                        backupFilename = Path.ChangeExtension(backupFilename, ".bak")
                        ' The backup is written before the overwrite, so the old copy survives
                        ' even if the second copy fails.
                        File.Copy(myImportLoc, backupFilename)
                        File.Copy(FDFileName, myImportLoc, True)
                    Else
                        File.Copy(FDFileName, myImportLoc)
                    End If
                End If

                ' The setting points at the local copy, not at the configured source.
                My.Settings.RunTimeFDFilename = myImportLoc
                My.Settings.Save()
                info("Configuration file information  - Form definition filename set to : " & myImportLoc)
            End If
        Catch ex As FileNotFoundException
            info("File not found, Filename:" & ex.FileName)
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike UpdateFD, this copies nothing and does not strip quotes: it expands a leading
    ''' environment variable and saves the resulting path to RunTimeFDFilename as it stands.
    ''' </summary>
    Friend Sub UpdateLocalFD()
        ' Copy the Form Definition file into the application folder - making a backup ; backing up the old file...
        Try
            ' Localisation...
            If FDFileName <> "" Then
                FDFileName = replaceEnvironment(FDFileName)
                My.Settings.RunTimeFDFilename = FDFileName
                My.Settings.Save()
                info("Configuration file information  - Form definition filename set to : " & FDFileName)
            End If
        Catch ex As FileNotFoundException
            info("File not found, Filename:" & ex.FileName)
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
    End Sub
End Class
