Public Class FG_TabControl
    Inherits UserControl


    Public FGTC_Panel As FG_Panel                          'tab panel
    Public FGTC_TabName As String = ""                     'tab name

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub TabLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The tab fills whatever container it is placed in.
        Me.Dock = DockStyle.Fill
    End Sub
    '*****************************************************************************
    ''' <summary>
    ''' close this tab
    ''' </summary>
    ''' <remarks></remarks>
    '*****************************************************************************
    Friend Sub closeTab(ByVal pDecrement As Boolean)



        Try
            ' Controls are copied first because the Controls collection cannot be changed while it
            ' is being enumerated.
            Dim lControlArray As New ArrayList
            If FGTC_Panel Is Nothing Then
                Exit Sub
            End If
            For Each lControl In FGTC_Panel.Controls
                lControlArray.Add(lControl)

            Next
            ' Each control is detached before disposal; every child must implement I_FG_Control,
            ' otherwise the cast throws, is logged, and the panel is left undisposed.
            FGTC_Panel.Controls.Clear()
            For Each lControl As I_FG_Control In lControlArray
                lControl.dispose()
            Next
            FGTC_Panel.Dispose()
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub


End Class
