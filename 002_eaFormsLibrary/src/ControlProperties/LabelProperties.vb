' Holds the design-time settings of a label on a form and exposes them to a property grid, grouped
' and ordered by the Category and PropertyOrder attributes. Three constructors cover an empty
' definition, a copy of another label, and a label placed at a given position and size. The
' TextAlign, BorderStyle and DisplayText setters store the new value and then call the base
' class's updateControl, so that call always sees the field already updated.
Imports System.Design
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design


Namespace ControlProperties
Public Class LabelProperties
    Inherits eaFormslibrary.ControlProperties.CD

    ''<summary>
    '' default constructor
    ''</summary>
    Public Sub New()
       ' VB names are not case sensitive, so this sets the same Enabled property the other
       ' constructors use; a label made with no arguments starts enabled.
       enabled = True
    End Sub

    ''<summary>
    '' copy constructor
    ''</summary>
    Public Sub New(ByVal pCD As LabelProperties)
        ' The assignments run in order inside one Try; if any of them throws, the rest are skipped
        ' and the exception is only logged, leaving a partly copied label instead of failing the
        ' caller.
        Try
            FormID = pCD.FormID
            ControlID = pCD.ControlID
            name = pCD.name
            x = pCD.x
            y = pCD.y
            width = pCD.width
            height = pCD.height

            backcolor = pCD.backcolor
            forecolor = pCD.forecolor
            font = pCD.font
            ToolTip = pCD.ToolTip
            Enabled = pCD.Enabled
            TabOrder = pCD.TabOrder
            Anchor = pCD.Anchor
            Autosize = pCD.Autosize

            ' DisplayText, BorderStyle and TextAlign each call updateControl as they are assigned,
            ' so copying a label makes at least three such calls.
            DisplayText = pCD.DisplayText
            BorderStyle = pCD.BorderStyle
            BackImage = pCD.BackImage
            TextAlign = pCD.TextAlign

        Catch ex As Exception
            PririLia.velvivanLogger.reportException("Control definition copy constructor exception ", ex.ToString)
        End Try
    End Sub

    Public Sub New(ByVal pName As String, ByVal px As Integer, ByVal py As Integer,
                   ByVal pw As Integer, ByVal ph As Integer)

        name = pName
        x = px
        y = py
        width = pw
        height = ph
        ' This replaces the field default of "Enter display text", so a label placed with this
        ' constructor shows "Set label" until it is edited.
        DisplayText = "Set label"
        Enabled = True
    End Sub

    <ComponentModel.Category("Description"), _
        System.ComponentModel.Description("eaForms control type"), _
        PropertyOrder(12), _
        [ReadOnly](True)> _
     Public Overrides ReadOnly Property controltype() As ControlProperties.ControlTypes
        Get
            Return ControlProperties.ControlTypes.Label
        End Get
    End Property

#Region "Presentation"
    ''' <summary>
    ''' The alignment is stored as the enum member's name, so the default is the string
    ''' "MiddleCenter", and ContentAlignConverter supplies the other names in the grid.
    ''' </summary>
    Private _ContentAlign As String = Drawing.ContentAlignment.MiddleCenter.ToString
    <ComponentModel.Category("Presentation"), _
        System.ComponentModel.TypeConverter(GetType(eaFormslibrary.ControlProperties.ContentAlignConverter)), _
        System.ComponentModel.Description("Text align"), _
        PropertyOrder(34)> _
    Public Property TextAlign() As String
        Get
            Return _ContentAlign
        End Get
        Set(ByVal value As String)
            _ContentAlign = value
            updateControl()
        End Set
    End Property

    ''' <summary>
    ''' The border style is kept as text chosen through BorderStyleConverter; labels start as
    ''' "None", while link labels start as "FixedSingle".
    ''' </summary>
    Private _BorderStyle As String = "None"
    ''<summary>
    '' Control Border Style
    ''</summary>
    <PropertyOrder(36), _
          System.ComponentModel.TypeConverter(GetType(eaFormslibrary.ControlProperties.BorderStyleConverter)), _
          ComponentModel.Category("Presentation"), _
          System.ComponentModel.Description("Border style")> _
     Public Property BorderStyle() As String
        Get
            Return _BorderStyle
        End Get
        Set(ByVal value As String)
            _BorderStyle = value
            updateControl()
        End Set
    End Property
#End Region

    Private _DisplayText As String = "Enter display text"
    ''<summary>
    '' Display text
    ''</summary>
    <ComponentModel.Category("Description"), _
        System.ComponentModel.Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"), _
        System.ComponentModel.Description("Display text"), _
        PropertyOrder(70)> _
    Public Property DisplayText() As String
        Get
            Return _DisplayText
        End Get
        Set(ByVal value As String)
            _DisplayText = value
            updateControl()
        End Set
    End Property

End Class
End Namespace
