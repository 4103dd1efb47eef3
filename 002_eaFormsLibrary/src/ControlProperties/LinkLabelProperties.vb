' Holds the design-time settings of a link label: its position and look, the text it shows, and
' the URL and optional argument stored with it. The attributes expose these values to a property
' grid. TextAlign and BorderStyle are picked from converter lists, and DisplayText is edited in a
' multiline editor. The setters for the visible settings call the base class's updateControl after
' storing the value, while LinkURL and URLArgument only store it.
Imports System.Design
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design


Namespace ControlProperties
Public Class LinkLabelProperties
    Inherits eaFormslibrary.ControlProperties.CD

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The copy is made field by field inside one Try, so an assignment that throws stops the copy
    ''' at that point and is logged instead of raised. BorderStyle, TextAlign and DisplayText each
    ''' call updateControl as they are set.
    ''' </summary>
    Public Sub New(ByVal pCD As LinkLabelProperties)
        Try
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

            BorderStyle = pCD.BorderStyle
            TextAlign = pCD.TextAlign

            LinkURL = pCD.LinkURL
            URLArgument = pCD.URLArgument
            DisplayText = pCD.DisplayText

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
        ' Both are cleared, so a link label placed with this constructor starts with an empty
        ' LinkURL instead of the field's default address.
        URLArgument = ""
        LinkURL = ""
    End Sub

    <ComponentModel.Category("Description"), _
        System.ComponentModel.Description("eaForms control type"), _
        PropertyOrder(12), _
    [ReadOnly](True)> _
    Public Overrides ReadOnly Property controltype() As ControlProperties.ControlTypes
        Get
            Return ControlProperties.ControlTypes.LinkLabel
        End Get
    End Property

#Region "Presentation"

    ''' <summary>
    ''' The alignment is stored as the enum name, giving "MiddleLeft" by default, where a plain
    ''' label starts at "MiddleCenter".
    ''' </summary>
    Private _ContentAlign As String = Drawing.ContentAlignment.MiddleLeft.ToString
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

#End Region

    ''' <summary>
    ''' No converter or check is applied here; any text entered in the grid is kept exactly as
    ''' given.
    ''' </summary>
    Private _LinkURL As String = "www.DorviBex.com"
    ''<summary>
    '' Link URL
    ''</summary>
    <ComponentModel.Category("Data"), _
        System.ComponentModel.Description("Link URL"), _
        PropertyOrder(62)> _
    Public Property LinkURL() As String
        Get
            Return _LinkURL
        End Get
        Set(ByVal value As String)
            _LinkURL = value
        End Set
    End Property

    ''' <summary>
    ''' This is empty by default and after the positional constructor, and it is held separately
    ''' from LinkURL.
    ''' </summary>
    Private _URLArgument As String = ""
    ''<summary>
    '' Optional URL argument
    ''</summary>
    <ComponentModel.Category("Data"), _
        System.ComponentModel.Description("Optional URL argument"), _
        PropertyOrder(64)> _
    Public Property URLArgument() As String
        Get
            Return _URLArgument
        End Get
        Set(ByVal value As String)
            _URLArgument = value
        End Set
    End Property

    ''' <summary>
    ''' The default is "FixedSingle", so a new link label starts with a border unless it is changed.
    ''' </summary>
    Private _BorderStyle As String = "FixedSingle"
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

    ''' <summary>
    ''' This uses PropertyOrder 10, below the 12 given to controltype, while the label class gives
    ''' its text 70. The multiline editor lets the text span several lines.
    ''' </summary>
    Private _DisplayText As String = "DorviBex"
    ''<summary>
    '' Display text
    ''</summary>
    <ComponentModel.Category("Description"), _
        System.ComponentModel.Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"), _
        System.ComponentModel.Description("Display text"), _
        PropertyOrder(10)> _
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
