' Hosts a single builder window for one FormDefinition. getFBForm creates or reuses the shared
' instance, and FB_FormRedraw or RedrawForm fill it with a tooltip, the shared FB_StatusStrip and
' an FB_Panel built from the definition. The definition, repository and settings live in Shared
' fields, so each call works on whatever definition was passed last. The panel's list-update event
' is relayed outward as RefreshFormListEvent, edits go out through DataToSaveEvent, and closing
' raises FormClosedEvent. Resizing writes the window size back to the definition less the status
' strip height, so stored heights exclude the strip.
Imports EA

Imports eaFormsLibrary
Imports eaFormsPanel
Imports PririLia

Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Security.Cryptography

Friend Class FB_Form
    Inherits Form
    Implements I_FBForm

    ''' <summary>
    ''' Shared although it is set by the instance constructor; every panel this form builds receives
    ''' it.
    ''' </summary>
    Shared _FBD_EARepository As EA.Repository
    ''' <summary>
    ''' Form names copied from the ArrayList given to the constructor and handed to each new panel.
    ''' </summary>
    Private _FBD_FormNames As List(Of String)

    ''' <summary>
    ''' Manifest resource name that GetEmbeddedIcon reads the window icon from.
    ''' </summary>
    Private Const IconFileResource As String = "eaFormsManager.EX.ico"
    Dim myPanel As FB_Panel
    Dim myToolTip As ToolTip


    ''' <summary>
    ''' Replaced by getFBForm and updateSettings; each panel built afterwards gets the current
    ''' value.
    ''' </summary>
    Friend Shared PanelSettings As FB_Settings

    Dim myStatusBar As StatusBar

    Friend Event FormClosedEvent(ByVal newData As Boolean)
    Friend Event DataToSaveEvent(ByVal newData As Boolean, ByVal FD As FormDefinition)

    Friend WithEvents FormUpdatedListEvent As FB_Panel
    Friend statusbar As FB_StatusStrip
    Private ReadOnly Property I_FBForm_statusbar As FB_StatusStrip Implements I_FBForm.statusbar
        Get
            Return statusbar
        End Get
    End Property
    ''' <summary>
    ''' Height of the status strip recorded by the latest addStatusBar call.
    ''' </summary>
    Public ssh As Integer = 0

    ''' <summary>
    ''' Set when the status strip requests a redraw through SetRedrawFormFlag, and cleared once
    ''' ResizeBegin has rebuilt the form.
    ''' </summary>
    Friend redrawFlag As Boolean = False

    '**************************************************************************
    ' Name: Form.Size
    '**************************************************************************
    Public Overloads Property Size() As System.Drawing.Size Implements I_FBForm.Size
        Set(ByVal value As System.Drawing.Size)
            ' Forwards to the base form so the I_FBForm interface can read and set the window
            ' size.
            MyBase.Size = value
        End Set
        Get
            Return MyBase.Size
        End Get
    End Property

    '**************************************************************************
    ' Name: Form.ClientSize
    '**************************************************************************
    Public Overloads Property ClientSize() As System.Drawing.Size Implements I_FBForm.ClientSize
        Set(ByVal value As System.Drawing.Size)
            ' Forwards to the base form so the interface can size the client area directly.
            MyBase.ClientSize = value
        End Set
        Get
            Return MyBase.ClientSize
        End Get
    End Property

    '**************************************************************************
    ' Name: GetEmbeddedIcon
    ' Desc: This function will take the path of the embedded resource
    '       and turn it into an icon.
    ' Parameters: strName - the name of the resource, which is the namespace
    '           to the file.
    ' Returns: Form icon
    '**************************************************************************
    Private Shared Function GetEmbeddedIcon(ByVal strName As String) As Icon
        Try

            ' Any failure, such as a resource that is not found, is logged below and Nothing is
            ' returned instead of an icon.
            Return New Icon(Assembly.GetExecutingAssembly().GetManifestResourceStream(strName))
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Definition currently shown; replaced by getFBForm, the constructor and FB_FormRedraw, and
    ''' read by Load, RedrawForm and ResizeEnd.
    ''' </summary>
    Shared FBD_FD As FormDefinition = Nothing
    Shared theForm As FB_Form = Nothing    ' makes us a singleton


    '**************************************************************************
    ' Name: getFBForm
    ' Desc: Iniatialises the form builder form singleton and returns a pointer 
    '           to the form singleton.
    '**************************************************************************
    Friend Shared Function getFBForm(ByVal pRepository As EA.Repository, ByRef pFD As FormDefinition, _
                            ByVal pFormNames As ArrayList, ByRef pSettings As FB_Settings) As FB_Form
        Try

            ' Stored even when the existing instance is reused, so the next redraw or resize uses
            ' pFD; the constructor runs only for a new instance.
            FBD_FD = pFD

            ' A form that was closed and disposed is dropped here so a fresh one is built below.
            If Not theForm Is Nothing AndAlso theForm.IsDisposed Then
                theForm = Nothing
            End If

            If theForm Is Nothing Then
                ' Tested again inside the lock so two callers that both passed the outer test
                ' create only one form.
                SyncLock classLocker
                    If (theForm Is Nothing) Then
                        theForm = New FB_Form(pRepository, pFD, pFormNames, pSettings)
                    End If
                End SyncLock
            End If
 
            ' Settings are refreshed on every call, not only when the form is created.
            PanelSettings = pSettings

            Return theForm

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")

        End Try

        ' Reached only after an exception was logged; the caller then gets Nothing instead of a
        ' form.
        Return Nothing
    End Function

    '****************************************************************************
    Friend Shared Sub updateSettings(ByRef pSettings As FB_Settings)
        ' Passes the same settings on to FB_Panel.updatesettings as well as keeping this form's
        ' copy.
        PanelSettings = pSettings
        FB_Panel.updatesettings(pSettings)
    End Sub


    Shared classLocker As New Object


    '*************************************************************************
    Private Sub New()        ' private constructor for singleton
        MyBase.New()
    End Sub

    '*************************************************************************
    Private Sub New(ByVal pRepository As EA.Repository, ByRef pFD As FormDefinition, _
                     ByVal pFormNames As ArrayList, ByRef pSettings As FB_Settings)
        MyBase.New()
        Try
            _FBD_EARepository = pRepository
            FBD_FD = pFD
            PanelSettings = pSettings

            StartPosition = FormStartPosition.WindowsDefaultLocation
            MaximizeBox = False

            ' add icon
            Icon = GetEmbeddedIcon(IconFileResource)
            AutoSizeMode = Windows.Forms.AutoSizeMode.GrowOnly

            AutoScroll = True

            'init form names
            _FBD_FormNames = pFormNames.Cast(Of String).ToList
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    '*****************************************************************************************
    Private Sub eaForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load
        ' The title comes from the shared definition, so getFBForm must have stored one before the
        ' form loads.
        Text = FBD_FD.Name
        Show()
    End Sub
    '*****************************************************************************************
    Private Sub eaForm_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles Me.GotFocus
        Show()
    End Sub

    '***********************************************************************************
    Private Sub eaForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) _
        Handles MyBase.FormClosed
        Try
            ' Sends True to every listener; an exception thrown by a handler is logged instead of
            ' escaping the close.
            RaiseEvent FormClosedEvent(True)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    '**********************************************************************
    Friend Sub updateCD(ByVal pFD As FormDefinition)
        Try
            RaiseEvent DataToSaveEvent(True, pFD)
            ' Adds the strip height because the definition holds the area above the strip: a
            ' Height of 300 with a 22-pixel strip gives a 322-pixel window, which ResizeEnd turns
            ' back into 300.
            Size = New System.Drawing.Size(pFD.Width, pFD.Height + statusbar.Height)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub
    Private Sub I_FBForm_UpdateCD(ByVal pFD As FormDefinition) Implements I_FBForm.UpdateCD
        ' Interface entry point; forwards to updateCD.
        updateCD(pFD)
    End Sub

    '********************************************************************************
    Friend Event RefreshFormListEvent(ByVal pFD As FormDefinition)

    '***********************************************************************
    Friend Sub RefreshFMList(ByVal pFD As FormDefinition)
        Try
            ' Relays a panel's list change to whoever listens on this form.
            RaiseEvent RefreshFormListEvent(pFD)
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    '***********************************************************************
    Friend Sub RefreshFormListhandler(ByVal pFD As FormDefinition)
        ' Attached to each new panel's FormUpdatedListEvent so panel list changes reach
        ' RefreshFormListEvent listeners.
        RefreshFMList(pFD)
    End Sub

    '**********************************************************************
    Friend Sub FB_FormRedraw(ByRef pFD As FormDefinition)
        Try
            ' Replaces the shared definition, so later RedrawForm and resize calls use pFD.
            FBD_FD = pFD
            ' Removes the old panel and strip before they are rebuilt. The strip is shared, so
            ' only the panel and tooltip are disposed.
            If Not myPanel Is Nothing Then
                myPanel.Dispose()
            End If
            If Not myToolTip Is Nothing Then
                myToolTip.Dispose()
            End If
            ' Clearing every control also detaches the status strip, which addStatusBar puts back.
            Me.Controls.Clear()

            Name = pFD.Name

            ' Set before addStatusBar, which adds the strip height on top of this height.
            Size = New System.Drawing.Size(pFD.Width, pFD.Height)

            SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            KeyPreview = True

            Opacity = 1
            AutoScroll = True
            'Tooltip


            Dim tt As ToolTip = Nothing

            tt = New ToolTip
            If tt.GetToolTip(Me) = "" Then
                Dim toolt As String = ""
                ' The text joins the definition's notes and tooltip, each under its own heading.
                toolt = toolt + "FORM NOTES : " & vbCrLf & pFD.Notes
                toolt = toolt & vbCrLf & vbCrLf & "Tooltip : " & vbCrLf & pFD.Tooltip

                tt.SetToolTip(Me, toolt)
            End If
            myToolTip = tt


            ' Must run before the panel is built, because the panel receives the strip through the
            ' statusbar field.
            addStatusBar()

            myPanel = New FB_Panel(_FBD_EARepository, FB_Panel.PanelType.Form, pFD, True, _
                                    _FBD_FormNames, statusbar, PanelSettings)
            AddHandler myPanel.FormUpdatedListEvent, AddressOf RefreshFormListhandler
            Me.Controls.Add(myPanel)
            ' The client area is then fitted to the panel, overriding the heights set above.
            ClientSize = New System.Drawing.Size(myPanel.Width, myPanel.Height)

        Catch ex As Exception
            VELVIVANLogForm.reportException("Form Builder Initialisation Exception", ex.ToString)
        End Try
    End Sub


    '******************************************************************************
    Friend Sub RedrawForm()
        Try
            If Not myPanel Is Nothing Then
                ' Only the panel is removed here, unlike FB_FormRedraw; addStatusBar removes any
                ' old strip itself.
                Me.Controls.Remove(myPanel)
                myPanel.Dispose()
            End If
            If Not myToolTip Is Nothing Then
                myToolTip.Dispose()
            End If

            ' Same rebuild as FB_FormRedraw, but from the stored definition and without fitting
            ' the client area to the panel.
            Name = FBD_FD.Name

            Size = New System.Drawing.Size(FBD_FD.Width, FBD_FD.Height)

            SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            KeyPreview = True

            Opacity = 1
            AutoScroll = True
            'Tooltip


            Dim tt As ToolTip = Nothing

            tt = New ToolTip
            If tt.GetToolTip(Me) = "" Then
                Dim toolt As String = ""
                toolt = toolt + "FORM NOTES : " & vbCrLf & FBD_FD.Notes
                toolt = toolt & vbCrLf & vbCrLf & "Tooltip : " & vbCrLf & FBD_FD.Tooltip

                tt.SetToolTip(Me, toolt)
            End If
            myToolTip = tt


            addStatusBar()

            myPanel = New FB_Panel(_FBD_EARepository, FB_Panel.PanelType.Form,
                                     FBD_FD, True,
                                    _FBD_FormNames, statusbar, PanelSettings)
            AddHandler myPanel.FormUpdatedListEvent, AddressOf RefreshFormListhandler
            Me.Controls.Add(myPanel)

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try


    End Sub

    '******************************************************************************
    Friend Sub addStatusBar()
        Try
            ' Drops any status strip already on the form before the shared one is added.
            For Each c As Control In Controls
                If TypeOf c Is FB_StatusStrip Then
                    Controls.Remove(c)
                End If
            Next
            ' The strip comes from FB_StatusStrip.getStatusStrip rather than being created here.
            statusbar = FB_StatusStrip.getStatusStrip

            ssh = statusbar.Height

            ' Grows the window by the strip height: 300 high with a 22-pixel strip becomes 322.
            Size = New System.Drawing.Size(Size.Width, Size.Height + statusbar.Height)
            ' The strip's redraw request marks this form for redraw and records the panel layout.
            AddHandler statusbar.RedrawRequestEvent, AddressOf Me.SetRedrawFormFlag

            Controls.Add(statusbar)


        Catch ex As Exception
            VELVIVANLogForm.reportException("Add status bar exception", ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Copies each panel control's current position and size into its myCD so a rebuild keeps the
    ''' layout; the loop variable's type casts every panel child to I_FB_Control, so a child that
    ''' does not implement it throws.
    ''' </summary>
    Sub SetRedrawFormFlag()

        redrawFlag = True

        If Not myPanel Is Nothing Then
            For Each c As I_FB_Control In myPanel.Controls
                With c.myCD
                    .x = c.Location.X
                    .y = c.Location.Y
                    .height = c.Height
                    .width = c.Width
                End With
            Next
        End If
    End Sub


    '**********************************************************************************
    Private Sub FB_Form_ResizeBegin(ByVal sender As Object, _
                        ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ' A resize first rebuilds the form from the stored definition, then clears the redraw
        ' request.
        RedrawForm()
        redrawFlag = False
    End Sub

    Private Sub FB_Form_ResizeEnd(ByVal psender As Object, _
                            ByVal e As System.EventArgs) Handles Me.ResizeEnd

        Try
            ' The definition is updated only when the sender is the form itself.
            If TypeOf psender Is FB_Form Then
                With (CType(psender, FB_Form))
                    Dim width As Integer = .Width
                    Dim height As Integer = .Height
                    FBD_FD.Width = width
                    ' Stores the height without the strip, matching updateCD, which adds it back:
                    ' a 322-pixel window with a 22-pixel strip stores 300.
                    FBD_FD.Height = height - statusbar.Height

                End With
            End If

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")

        End Try
    End Sub

    Friend Function closeMe() As Boolean
        Try
            ' Disposing after Close makes getFBForm build a new instance on its next call.
            Close()
            Dispose()
            Return True
        Catch ex As Exception
            VELVIVANLogForm.reportException("eaForm Close me exception", ex.ToString)
        End Try
        ' Returned only when closing or disposing threw.
        Return False
    End Function

End Class
