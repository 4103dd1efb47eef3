' Adds a tagged value to one connector. The two-argument constructor stores the repository and
' connector, and Save hands them to setConnectorTaggedValue together with the name and value text.
' DialogResult becomes OK only when that call reports success. Failures and exceptions are logged,
' and the form closes in every case.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports VelriNex.Variables
Imports VelriNex.TaggedValueFunctions
Imports VelriNex.FG_Constants

Imports PririLia
Imports PririLia.Constants

Partial Class frmAddConnTaggedValue
    ''' <summary>
    ''' Set only by the two-argument constructor; the parameterless one leaves both fields Nothing.
    ''' </summary>
    Private _Repository As EA.Repository = Nothing
    Private _Connector As EA.Connector = Nothing

#Region "private form event handlers"


    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbType.SelectedIndexChanged
        Try

        Catch ex As Exception

        End Try
    End Sub



#End Region

#Region "public form methods"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call
    End Sub

    Public Sub New(ByVal myLocalFormGeneratorRepository As EA.Repository, ByVal pConnector As EA.Connector)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Repository = myLocalFormGeneratorRepository
        _Connector = pConnector
    End Sub

#End Region

#Region "window controls"


    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click

        Me.Close()
    End Sub

    Private Sub btSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSave.Click

        Try

            ' The caller can check for DialogResult.OK to learn whether the value was stored; any
            ' other outcome keeps the default result.
            If setConnectorTaggedValue(_Repository, _Connector, tbName.Text, tbValue.Text, True, False) = False Then
                VELVIVANLogForm.reportAppError("Failed to created tagged value" & tbName.Text, "")
            Else
                DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException("frm Add Tagged Value Save exception", ex.ToString)
        End Try
        ' Runs after success, failure or a caught exception, so the dialog never stays open for a
        ' retry.
        Me.Close()
    End Sub

#End Region



End Class
