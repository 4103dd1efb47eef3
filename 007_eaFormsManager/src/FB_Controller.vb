Imports System.Security.Permissions
Imports EA
Imports PririLia.VELVIVANLogForm
Imports eaFormsLibrary
Imports RalnoRo
Imports System.Drawing
Imports VelriNex

''' <summary>
''' Only one instance exists. It holds the repository, licence, settings and run-time form store,
''' and opens the library window only in developing mode.
''' </summary>
Public Class FB_Controller
    Friend _FC_Repository As Repository
    Private _FC_DesignerSettings As FB_Settings
    Private _FC_Licence As LicenceFunctions
    Private _FC_FormManager As FM1
    Private _FC_RTFormStore As FS_FormStore
    Friend propertiesForm As frmControlProperties

    '''''''''''''''''''''''''''''''''''''''''
    'CLASS CODE TO MAKE IT SINGLETON

    'Private Class level variable to hold our singleton object.
    'So this variable is created only once (on first access)
    'and is shared among all instance (+ static stuff) of this class.
    Private Shared theController As FB_Controller = Nothing

    'Just used for lock feature - making it shared will provide lock among all instances. 
    'It's Shared because this object exists (created only once) and shared among all instaces.
    Private Shared classLocker As New Object
    'For public access to Singleton object
    Friend Shared Function getFBController(ByVal pRepository As Repository, ByVal pLicence As LicenceFunctions, _
                                    ByRef pSettings As FB_Settings, _
                                    ByRef pRTFormStore As FS_FormStore) As FB_Controller
        ' The arguments are used only by the call that creates the instance. Later calls return
        ' the existing controller and ignore what they pass.
        Try
            'Check if object has been createded before and created first time only. 
            'Check is not inside lock because normaly this check will be very frequent (just not needed in every run) and it will unnessercory hurt the performance.
            If theController Is Nothing Then
                'Aquare lock for singleton object (exclusive access)
                SyncLock (classLocker)
                    '2nd IF is required because this code may be called by another thread(which causes 1st null check pass) 
                    'and 1st thread acquires the lock and first thread creates the object. Before 2nd thread acquired the lock. 
                    'So will cause the creation of 2 object (eventually not singleton). 
                    If theController Is Nothing Then
                        'Create first time object instance 
                        theController = New FB_Controller(pRepository, pLicence, pSettings, pRTFormStore)
                    End If
                End SyncLock

            End If

            Return theController

        Catch ex As Exception
            reportException(ex.ToString)
        End Try

        ' This is reached only after an exception has been reported, so callers must allow for
        ' Nothing.
        Return Nothing

    End Function


    'Private contructor so no one outside the class an create the object of this class.
    ' This makes sure that while using this class one should only use static method GetController  
    ' Otherwise say
    'FB_Controller obj = new FB_Controller() and so multiple instances not such 
    'no use of Singleton, because here there is NO single controller
    'Should never be called!
    Private Sub New()

    End Sub

    'Shared so can access before instances
    'classinstance.getFBController must be called
    Private Sub New(ByVal pRepository As Repository, ByVal pLicence As LicenceFunctions, ByVal pSettings As FB_Settings, ByRef pRTFormStore As FS_FormStore)
        'takes objects by reference because they are object variables - pointers; no problem with value types
        Try
            _FC_Repository = pRepository
            _FC_Licence = pLicence
            _FC_DesignerSettings = pSettings
            _FC_RTFormStore = pRTFormStore
        Catch ex As Exception
            reportException(ex.ToString)
        End Try

        Try
            ' Outside developing mode no window is created and _FC_FormManager stays Nothing, so
            ' UpdateSettings and Close skip the window.
            If _FC_Licence.getOperatingMode = LicenceFunctions.operatingmode.developing Then
                If PrepareFormManagerWindow() Then
                    ' PrepareFormManagerWindow can return True without a window, either outside
                    ' developing mode or when AddWindow failed and was reported, so this check is
                    ' still needed.
                    If _FC_FormManager Is Nothing Then
                        VELVIVANLogForm.reportAppError("Unable to set up Form Manager - library window")
                        Exit Sub
                    End If
                    _FC_FormManager.Refreshlist(0)
                    _FC_FormManager.Size = New Size(My.Settings.FM_w, My.Settings.FM_h)

                    ' The handlers are wired only once the window exists, so these notices are
                    ' forwarded only in developing mode.
                    AddHandler _FC_FormManager.RefreshRTFileName, AddressOf RTFormStoreRefreshHandler
                    AddHandler _FC_FormManager.RefreshDesignerFileName, AddressOf DesignerFilenameRefreshHandler
                End If

            End If
        Catch ex As Exception
            reportException(ex.ToString)
        End Try

    End Sub

    Friend Sub UpdateSettings(ByRef pSettings As FB_Settings)
        Try
            ' The settings are stored even when there is no window, so Close still hands back the
            ' latest ones.
            _FC_DesignerSettings = pSettings
            If _FC_FormManager IsNot Nothing Then  'single library window
                _FC_FormManager.updatesettings(pSettings)
            End If

        Catch ex As Exception
            reportException(ex.ToString)
        End Try

    End Sub

    Friend Function Close() As FB_Settings
        Try
            If _FC_FormManager IsNot Nothing Then
                _FC_FormManager.close()
                VelriNex.VersionDependent.HideAddInWindow(_FC_Repository)
            End If
        Catch ex As Exception
            reportException(ex.ToString)
        End Try
        ' This is outside the Try, so the settings are returned even if closing the window throws.
        Return _FC_DesignerSettings
    End Function

    Private Function PrepareFormManagerWindow() As Boolean
        Try
            ' Returning True here lets the caller carry on without a window.
            If Not (_FC_Licence.getOperatingMode = LicenceFunctions.operatingmode.developing) Then
                _FC_FormManager = Nothing 'might have been disposed of; else will effectively redispose of it anyway
                PrepareFormManagerWindow = True
                Exit Function
            End If
            If _FC_FormManager Is Nothing Then
                If _FC_Repository IsNot Nothing Then
                    Dim fMan As Object

                    Try
                        ' A failure here is reported but not rethrown, so execution continues with
                        ' _FC_FormManager possibly still Nothing.
                        fMan = _FC_Repository.AddWindow("eaForms design library", "eaFormsManager.FM1")
                        _FC_FormManager = fMan
                    Catch ex As Exception
                        reportException("FB Controller PrepareFormManagerWindow 2 exception " & ex.ToString)
                    End Try

                    If _FC_Licence.getOperatingMode = LicenceFunctions.operatingmode.developing Then
                        If Not _FC_FormManager Is Nothing Then
                            _FC_FormManager.setupInfo(_FC_Repository, _FC_DesignerSettings, _FC_Licence)
                            _FC_FormManager.enableFormButtons()
                        End If
                    End If
                Else
                    If _FC_FormManager IsNot Nothing Then
                        _FC_FormManager.disableALLFormButtons()
                    End If
                End If

                VersionDependent.ShowAddInWindow(_FC_Repository, "eaForms design library")

            Else
                ' An existing window is given the current repository, settings and licence again,
                ' and its list is reloaded before it is shown.
                _FC_FormManager.setupInfo(_FC_Repository, _FC_DesignerSettings, _FC_Licence)
                _FC_FormManager.Visible = True
                _FC_FormManager.Top = 1 'Location settings have been seen in top\left (leave this code until we know cause)
                _FC_FormManager.InitAndRefreshList(0)
                If _FC_Repository IsNot Nothing Then
                    _FC_FormManager.enableFormButtons()
                Else
                    _FC_FormManager.disableALLFormButtons()
                End If

                VersionDependent.ShowAddInWindow(_FC_Repository, "eaForms design library")

            End If

            If Not _FC_FormManager Is Nothing Then
                ' The window size comes from the saved user settings FM_w and FM_h, both on
                ' creation and on reuse.
                _FC_FormManager.Size = New Size(My.Settings.FM_w, My.Settings.FM_h)
            End If

            PrepareFormManagerWindow = True
        Catch ex As Exception
            reportException("Manage form definitions - load exception", ex.ToString)
            ' The constructor treats False as "no window" and wires no handlers.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Listeners subscribe to the controller rather than to the window, which may not exist.
    ''' </summary>
    Friend Event RefreshRTFileNameEvent(ByVal pFilename As String)

    Friend WithEvents RefreshRTFileName As FM1

    Friend Sub RTFormStoreRefreshHandler(ByVal pFileName As String)
        Dim resultOfRefresh As String
        ' And evaluates both sides, so the file check also runs when the store is Nothing.
        If Not (_FC_RTFormStore Is Nothing) And FileFunctions.VELVIVAN_CheckFileExists(pFileName) Then

            resultOfRefresh = _FC_RTFormStore.LoadFDs(pFileName, False, "Load Run Time Form Definitions File", True)
            ' An empty result from LoadFDs counts as a failed load, and listeners are told only
            ' after a successful reload.
            If Not resultOfRefresh = "" Then
                VELVIVANLogForm.info("Run time form store reloaded form " & pFileName)
                RaiseEvent RefreshRTFileNameEvent(pFileName)
            Else
                VELVIVANLogForm.info("Failed to open run time FD file")
            End If
        End If
    End Sub
    Friend Event RefreshDesignerFileNameEvent(ByVal pFilename As String)

    Friend WithEvents RefreshDesignerFileName As FM1
    ''' <summary>
    ''' This handler is invokved when the form library sends an  
    '''PROCESS_FORM_LIBRARY event (the form library handles it here
    ''' because it can own an open intelliform therefore should not impose 
    ''' on the AddInController)
    ''' </summary>
    ''' <param name="pFileName"></param>
    ''' <remarks>The reason this handler is here rather than in the AddInController
    ''' is that if the fm is an open intelliform (rather than a library form)
    ''' the code here handles the ownership - if in AddInController it would register 
    ''' the AddInForm as the designerLibraryForm causing all new forms to open in the 
    ''' single library window rather than their own intelliform window</remarks>
    Friend Sub DesignerFilenameRefreshHandler(ByVal pFileName As String)
        ' Empty file names are dropped and not forwarded to listeners.
        If Not (pFileName = "") Then

            RaiseEvent RefreshDesignerFileNameEvent(pFileName)

        End If
    End Sub

End Class
