' Holds the design-time settings of a control that relates a form to another element: its layout,
' a mandatory flag, a session GUID, and the element and connector types and stereotypes it relates
' through. The types and the stereotypes each use their own converter. Setting a type first passes
' it to the matching stereotype converter through a shared setter. The order of assignment
' therefore matters: a type should be set before its stereotype list is used, and the copy
' constructor copies each type ahead of its stereotype.
Imports System.Design
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Namespace ControlProperties
<Serializable()> _
Public Class RelatedElementProperties
    Inherits eaFormslibrary.ControlProperties.CD

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Any exception stops the copy where it occurs and is only logged. GUID is not among the
    ''' copied members, so a copy produces its own value on its first read.
    ''' </summary>
    Public Sub New(ByVal pCD As RelatedElementProperties)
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

            Mandatory = pCD.Mandatory

            ' The type is copied before the stereotype, so setElementType, and below it
            ' setConnectorType, receives the copied type before the stereotype is assigned.
            RelatedElementType = pCD.RelatedElementType
            RelatedElementStereotype = pCD.RelatedElementStereotype

            RelatedConnectorType = pCD.RelatedConnectorType
            RelatedConnectorStereotype = pCD.RelatedConnectorStereotype

        Catch ex As Exception
            PririLia.velvivanLogger.reportException("Control definition copy constructor exception ", ex.ToString)
        End Try
    End Sub

    Public Sub New(ByVal pType As ControlProperties.ControlTypes, ByVal pName As String, ByVal px As Integer, ByVal py As Integer,
                   ByVal pw As Integer, ByVal ph As Integer)
        name = pName
        x = px
        y = py
        width = pw
        height = ph
        Mandatory = False
    End Sub

    <ComponentModel.Category("Description"), _
    System.ComponentModel.Description("eaForms control type"), _
    PropertyOrder(12), _
    [ReadOnly](True)> _
    Public Overrides ReadOnly Property controltype() As ControlProperties.ControlTypes
        Get
            Return ControlProperties.ControlTypes.RelatedElement
        End Get
    End Property

    Private _Mandatory As Boolean = False
    <ComponentModel.Category("Attributes"), _
        System.ComponentModel.Description("Indicates that a warning is presented to the user should they try to save the form without entering data into the relevant control"), _
    PropertyOrder(50)> _
    Public Property Mandatory() As Boolean
        Get
            Return _Mandatory
        End Get
        Set(ByVal value As Boolean)
            _Mandatory = value
        End Set
    End Property

    Private _GUID As String = ""
    <ComponentModel.Category("Attributes"), _
        System.ComponentModel.Description("GUID used to ensure uniqueness"), _
    PropertyOrder(50), [ReadOnly](True)> _
    Public Property GUID() As String
        Get
            ' The GUID is created lazily: the first read generates it, and later reads return the
            ' same string. If generation left "", the next read tries again.
            _GUID = If(_GUID = "", getMeASessionGUID(), _GUID)
            Return _GUID
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' Returns a new GUID in the standard hyphenated 36-character form (8-4-4-4-12 hex digits), or
    ''' "" if creating it throws and the exception is logged. Being Shared, it needs no instance.
    ''' </summary>
    Public Shared Function getMeASessionGUID() As String
        Dim someGUID As String = ""
        Try
            someGUID = System.Guid.NewGuid().ToString
        Catch ex As Exception
            PririLia.velvivanLogger.reportException(ex.ToString, "")
        End Try
        Return someGUID
    End Function

#Region "Item types and stereotypes"

    ''' <summary>
    ''' The default is prompt text rather than a real type, and the grid shows it until a type is
    ''' chosen from RelatedElementTypesConverter or typed in.
    ''' </summary>
    Private _RelatedElementType As String = "Select from list or type element type"
    <System.ComponentModel.TypeConverter(GetType(RelatedElementTypesConverter)), _
        PropertyOrder(65), _
    System.ComponentModel.Category("Data"), _
        System.ComponentModel.Description("RelatedElementType")> _
    Public Property RelatedElementType() As String
        Get
            Return _RelatedElementType
        End Get
        Set(ByVal value As String)
            ' This is called before the field is stored and on every assignment, including the
            ' copy constructor. It goes through the class rather than an instance, so the
            ' stereotype converter receives whichever element type any instance set last.
            RelatedElementStereotypesConverter.setElementType(value)
            _RelatedElementType = value
        End Set
    End Property


    ''' <summary>
    ''' The default is also prompt text. The choices come through
    ''' RelatedElementStereotypesConverter, which has been handed the element type in
    ''' RelatedElementType's setter.
    ''' </summary>
    Private _RelatedElementStereotype As String = "Select from list of type stereotype"
    <System.ComponentModel.TypeConverter(GetType(RelatedElementStereotypesConverter)), _
    PropertyOrder(65), _
    System.ComponentModel.Category("Data"), _
        System.ComponentModel.Description("RelatedElementStereotype")> _
    Public Property RelatedElementStereotype() As String
        Get
            Return _RelatedElementStereotype
        End Get
        Set(ByVal value As String)
            _RelatedElementStereotype = value
        End Set
    End Property

    Private _RelatedConnectorType As String = "Select from list"
    <System.ComponentModel.TypeConverter(GetType(RelatedConnectorTypesConverter)), _
        PropertyOrder(65), _
    System.ComponentModel.Category("Data"), _
        System.ComponentModel.Description("RelatedConnectorType")> _
    Public Property RelatedConnectorType() As String
        Get
            Return _RelatedConnectorType
        End Get
        Set(ByVal value As String)
            ' This follows the same pattern as the element type: the connector stereotype
            ' converter receives the type before the field changes.
            RelatedConnectorStereotypesConverter.setConnectorType(value)
            _RelatedConnectorType = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other three type and stereotype fields, this one starts empty rather than with
    ''' prompt text.
    ''' </summary>
    Private _RelatedConnectorStereotype As String = ""
    <System.ComponentModel.TypeConverter(GetType(RelatedConnectorStereotypesConverter)), _
    PropertyOrder(65), _
    System.ComponentModel.Category("Data"), _
        System.ComponentModel.Description("RelatedConnectorStereotype")> _
    Public Property RelatedConnectorStereotype() As String
        Get
            Return _RelatedConnectorStereotype
        End Get
        Set(ByVal value As String)
            _RelatedConnectorStereotype = value
        End Set
    End Property

#End Region


End Class
End Namespace
