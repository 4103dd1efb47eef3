' Defines a list-view control for a form design, with property-grid attributes that set the order,
' category and caption of each property. Most setters store the value and then call updateControl;
' the ListViewType setter only stores it. The width and height getters raise small stored values
' to a minimum and write the raised value back. An empty ListViewType is filled in from the
' current form definition's type. The property-descriptor override hides a fixed set of
' properties, and it also hides SQLQuery unless the list-view type is "lvSQL".
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports VelriNex
Imports PririLia

Namespace ControlProperties
Public Class ListViewProperties
    Inherits CD
    Implements ICustomTypeDescriptor

    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Copies the source's layout, appearance, list type and query. If pCD is Nothing or a copy
    ''' throws, the exception is logged and the fields not yet copied keep their defaults. FormID,
    ''' ControlID, Mandatory and SaveOnChange are not copied, so Mandatory and SaveOnChange stay
    ''' False.
    ''' </summary>
    Public Sub New(ByVal pCD As ListViewProperties)
        MyBase.New()
        Try
            name = pCD.name
            x = pCD.x
            y = pCD.y
            width = pCD.width
            height = pCD.height
            BackColor = pCD.BackColor
            ForeColor = pCD.ForeColor
            Font = pCD.Font
            ToolTip = pCD.ToolTip
            Enabled = pCD.Enabled
            tabOrder = pCD.tabOrder
            Anchor = pCD.Anchor
            Autosize = pCD.Autosize
            ' The value is read through the source's getter, so an empty source type may arrive
            ' here already resolved to a tag-list default.
            ListViewType = pCD.ListViewType
            SQLQuery = pCD.SQLQuery
        Catch ex As Exception
            velvivanLogger.reportException("Control definition copy constructor exception ", ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Width and height go through the setters unchanged, and the minimums apply only when they are
    ''' read back. For example, pw = 80 is stored as 80 and reads back as 150.
    ''' </summary>
    Public Sub New(ByVal pName As String _
                 , ByVal px As Integer _
                 , ByVal py As Integer _
                 , ByVal pw As Integer _
                 , ByVal ph As Integer)
        MyBase.New()

        name = pName
        x = px
        y = py
        width = pw
        height = ph

    End Sub

    <PropertyOrder(12)>
    <System.ComponentModel.ReadOnly(True)>
    <System.ComponentModel.Category("Description")>
    <System.ComponentModel.Description("eaForms control type")>
    Public Overrides ReadOnly Property controltype() As ControlTypes
        Get
            Return ControlTypes.ListView
        End Get
    End Property

    Private _width As Integer = 100
    Public Overrides Property width() As Integer
        Get
            ' The clamp is written back to the field, so a stored 80 becomes 150 permanently on
            ' the first read.
            _width = If(_width < 150, 150, _width)
            Return _width
        End Get
        Set(value As Integer)
            _width = value
            updateControl()
        End Set
    End Property

    Private _height As Integer = 100
    Public Overrides Property height() As Integer
        Get
            ' The same write-back clamp applies here with a floor of 100, so a stored 60 reads
            ' back and stays as 100.
            _height = If(_height < 100, 100, _height)
            Return _height
        End Get
        Set(value As Integer)
            _height = value
            updateControl()
        End Set
    End Property

    Private _SQLQuery As String = ""
    <System.ComponentModel.Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")>
    <PropertyOrder(66)>
    <DisplayName("SQL Query")>
    <System.ComponentModel.Category("Data")>
    <System.ComponentModel.Description("SQL Query")>
    Public Property SQLQuery() As String
        Get
            Return _SQLQuery
        End Get
        Set(value As String)
            _SQLQuery = value
            updateControl()
        End Set
    End Property

    Private _SaveOnChange As Boolean = False
    <PropertyOrder(60)>
    <DisplayName("Save On Change")>
    <System.ComponentModel.Category("Attributes")>
    <System.ComponentModel.Description("Flag to indicate that form contents should be saved on changes to the current control")>
    Public Property SaveOnChange() As Boolean
        Get
            Return _SaveOnChange
        End Get
        Set(value As Boolean)
            _SaveOnChange = value
            updateControl()
        End Set
    End Property

    Private Value As String = ""

    Private _Mandatory As Boolean
    ' p50
    <PropertyOrder(50)>
    <System.ComponentModel.Category("Attributes")>
    <System.ComponentModel.Description("Indicates that a warning is presented to the user should they try to save the form without entering data into the relevant control")>
    Public Property Mandatory() As Boolean
        Get
            Return _Mandatory
        End Get
        Set(value As Boolean)
            _Mandatory = value
            updateControl()
        End Set
    End Property

    Dim _ListViewType As String
    <PropertyOrder(62)>
    <DisplayName("ListView type")>
    <System.ComponentModel.Category("Data")>
    <System.ComponentModel.Description("Listview")>
    <System.ComponentModel.TypeConverter(GetType(ListViewOptionsConverter))>
    Public Property ListViewType() As String
        Get
            ' An empty type takes a default from the loaded form definition: element forms get
            ' "lvTaggedValues" and connector forms get "lvConnTags". For any other form type, or
            ' when no form definition is loaded, the value stays empty. The default is stored, so
            ' later reads keep it even if the form changes.
            _ListViewType = If(_ListViewType = "" AndAlso EFCP.eaf_FD IsNot Nothing AndAlso EFCP.eaf_FD.EAFormType = velvivanObject.velvivanObjectType.eaElement, "lvTaggedValues", _ListViewType)
            _ListViewType = If(_ListViewType = "" AndAlso EFCP.eaf_FD IsNot Nothing AndAlso EFCP.eaf_FD.EAFormType = velvivanObject.velvivanObjectType.eaConnector, "lvConnTags", _ListViewType)

            Return _ListViewType
        End Get
        Set(value As String)
            _ListViewType = value
        End Set
    End Property

    Friend Overrides Function ICustomTypeDescriptor_GetProperties(ByVal attributes() As Attribute) As System.ComponentModel.PropertyDescriptorCollection
        Dim excludeProps() As String
        Dim returnProps As New List(Of System.ComponentModel.PropertyDescriptor)
        Dim objprops As PropertyDescriptorCollection
        Dim propname As String
        Dim prop As PropertyDescriptor

        ' The field is tested rather than the property, so an empty type that has not yet been
        ' resolved also hides SQLQuery. The query is offered only when the type is exactly
        ' "lvSQL".
        If _ListViewType = "lvSQL" Then
            excludeProps = New String() {"xmlBackColour", "xmlFont", "xmlImage", "xmlForeColour", "xmlBackImage", "Stereotypes"}
        Else
            excludeProps = New String() {"xmlBackColour", "xmlFont", "xmlImage", "xmlForeColour", "xmlBackImage", "Stereotypes", "SQLQuery"}
        End If

        ' Descriptors come from the runtime type, filtered by the requested attributes. Names are
        ' then removed by exact, case-sensitive match against the exclusion list.
        objprops = TypeDescriptor.GetProperties(Me.GetType(), attributes)

        For Each prop In objprops
            propname = prop.Name

            If Not excludeProps.Contains(propname) Then
                returnProps.Add(prop)
            End If
        Next

        Return New PropertyDescriptorCollection(returnProps.ToArray)
    End Function

End Class
End Namespace
