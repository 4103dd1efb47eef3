' Holds part of a form for editing a control definition: two routines move the control's
' appearance settings between the editing fields and the shared _Control object. The load routine
' copies position, size, colours, border, font and text alignment into the fields. The update
' routine reads them back, applies a 20-unit minimum to width and height, and stores colours as
' RGB hex strings. Both routines report any exception through reportException instead of raising
' it.
Imports RalnoRo
Imports PririLia.VELVIVANLogForm
Imports System.Xml
Imports VelriNex
Imports VelriNex.XEADBAccess
Imports System.Runtime.InteropServices.Marshal
Imports VelriNex.ScriptControlHandler
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmEditControlDefinition
    Inherits System.Windows.Forms.Form

    Dim _reflist As ArrayList

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbButtonText As System.Windows.Forms.Label
    Friend WithEvents tbButtonText As System.Windows.Forms.TextBox
    Friend WithEvents btImageTest As System.Windows.Forms.Button
    Friend WithEvents btSetControlBackImage As System.Windows.Forms.Button
    Friend WithEvents ChkDefaultScript As System.Windows.Forms.CheckBox
    Friend WithEvents btClearControlBackImage As System.Windows.Forms.Button

    ''' <summary>
    ''' The control definition being edited; both appearance routines read or write it directly.
    ''' </summary>
    Dim _Control As ControlDefinition
    Dim _FormControls As ArrayList
    Dim _FD As FormDefinition
    Dim _Repository As EA.Repository
    Dim _FormNames As IEnumerable

    Private Const icbDisplayItem As String = "Select item from list below"
    Private Const icbTaggedValueName As String = "Select tagged value from below or add new name "
    Private Const icbcbListSelector As String = "Select reference list from below"
    Private Const itbComboList As String = "Enter list in CSV format"
    Private Const EditFormHeight As Integer = 634
    Dim XmlDocument As XmlDocument
    Dim ValidationErrorCount As Integer
    Dim ImageInfo As ImageClass
    ''' <summary>
    ''' Lower limits that the update routine applies to the width and height entered by the user.
    ''' </summary>
    Const minWidth As Integer = 20
    Const minHeight As Integer = 20



    ''' <summary>
    ''' Assignments run in order, so if a later field fails to convert, the values assigned before
    ''' it stay changed on _Control.
    ''' </summary>
    Private Sub frmEditControlUpdate_Apperance()
        Try
            ' CInt throws on non-numeric text, which is caught below; a decimal such as "12.6" is
            ' rounded to 13.
            _Control.x = CInt(tbX.Text)
            _Control.y = CInt(tbY.Text)

            ' Enforce minimum value rule
            _Control.height = CInt(tbHeight.Text)
            ' For example, a height entered as "5" is stored as 20.
            If _Control.height < minHeight Then
                _Control.height = minHeight
            End If
            _Control.width = CInt(tbWidth.Text)
            If _Control.width < minWidth Then
                _Control.width = minWidth
            End If


            ' Text that reads as a colour is kept as typed; otherwise the colour currently shown
            ' on the box is converted instead.
            If ColourConversions.IfLooksLikeColor(tbBackColor.Text) = True Then 'storing the colour as RGBHEX string
                _Control.BackColor = tbBackColor.Text
            Else
                _Control.BackColor = saveSDColorAsRGBHEXString(tbBackColor.BackColor) 'storing the colour as RGBHEX string
            End If

            If ColourConversions.IfLooksLikeColor(tbForeColor.Text) = True Then 'storing the colour as RGBHEX string
                _Control.ForeColor = tbForeColor.Text
            Else
                _Control.ForeColor = saveSDColorAsRGBHEXString(tbForeColor.ForeColor) ' storing the colour as RGBHEX string
            End If
            _Control.Font = tbFont.Font
            _Control.BorderStyle = cbBorderStyle.Text
            _Control.TextAlign = cbTextAlign.Text

        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub frmEditControlLoad_Appearance()
        Try
            tbX.Text = _Control.x
            tbY.Text = _Control.y
            tbHeight.Text = _Control.height
            tbWidth.Text = _Control.width
            tbBackColor.Text = _Control.BackColor
            ' Both colour boxes preview the control's colours, using its back colour as their
            ' background and its fore colour as their text colour.
            tbBackColor.BackColor = setControlColor(_Control.BackColor)
            tbForeColor.BackColor = setControlColor(_Control.BackColor)
            tbForeColor.Text = _Control.ForeColor
            tbBackColor.ForeColor = setControlColor(_Control.ForeColor)
            tbForeColor.ForeColor = setControlColor(_Control.ForeColor)
            cbBorderStyle.Text = _Control.BorderStyle

            ' With no font set, tbFont keeps its current font and text.
            If Not _Control.Font Is Nothing Then
                tbFont.Font = _Control.Font
                ' For example, a 10-point bold Arial font displays as "Arial, 10 pts, Bold".
                tbFont.Text = _Control.Font.Name & ", " & CStr(_Control.Font.Size) & " pts, " & _Control.Font.Style.ToString
            End If
            setTextAlignValues(_Control.ControlType)

            cbTextAlign.Text = _Control.TextAlign
            If _Control.TextAlign <> "" Then
                cbTextAlign.Text = _Control.TextAlign
            End If

        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try

    End Sub

End Class
