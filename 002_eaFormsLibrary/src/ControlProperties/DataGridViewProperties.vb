Option Explicit On

Imports System.ComponentModel
Imports PririLia

Namespace ControlProperties

''' <summary>
''' Designer property definition for a data grid view control. Its reported control type is always
''' DataGridView.
''' </summary>
Public Class DataGridViewProperties
    Inherits CD

    Public Sub New()
        MyBase.New()
        Enabled = True

    End Sub
    ''' <summary>
    ''' Creates a new Data Grid View definition  - not attached to EA element
    ''' </summary>
    ''' <param name="pName">Name of control</param>
    ''' <param name="px">x postion of control</param>
    ''' <param name="py">y postion of control</param>
    ''' <param name="pw">Initial width of control</param>
    ''' <param name="ph">initial height of control</param>
    ''' <remarks>Used to create data grid view definitions for direct copy Form definition</remarks>
    Public Sub New(ByVal pName As String _
                 , ByVal px As Integer _
                 , ByVal py As Integer _
                 , ByVal pw As Integer _
                 , ByVal ph As Integer)
        MyBase.New()

        ' Each size setter calls updateControl, and the getters apply minimums, so a pw below 400
        ' is stored but reads back as 400.
        name = pName
        x = px
        y = py
        width = pw
        height = ph
        Enabled = True
    End Sub

    ''' <summary>
    ''' Datagrid Control type - Data Grid View
    ''' </summary>
    ''' <value>
    ''' Const DataGridView
    ''' </value>
    ''' <returns>
    ''' </returns>
    ''' <remarks>Sets the control type</remarks>
    <PropertyOrder(12)>
    <DisplayName("Control type")>
    <System.ComponentModel.ReadOnly(True)>
    <System.ComponentModel.Category("Description")>
    <System.ComponentModel.Description("eaForms control type")>
    Public Overrides ReadOnly Property controltype() As ControlTypes
        Get
            Return ControlTypes.DataGridView
        End Get
    End Property

    Private _isReadOnly As Boolean = False
    <PropertyOrder(48)>
    <DisplayName("Read Only")>
    <System.ComponentModel.Category("Attributes")>
    <System.ComponentModel.Description("set control as Read only")>
    Public Property isReadOnly() As Boolean
        Get
            Return _isReadOnly
        End Get
        Set(value As Boolean)
            _isReadOnly = value
            updateControl()
        End Set
    End Property

    Private _SaveOnChange As Boolean = True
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

    Private _width As Integer = 100
    Public Overrides Property width() As Integer
        Get
            ' The minimum width is 400. The getter also writes the clamped value back, so the
            ' default of 100 becomes 400 on the first read.
            _width = If(_width < 400, 400, _width)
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
            ' The minimum height is 150, written back in the same way as the width.
            _height = If(_height < 150, 150, _height)
            Return _height
        End Get
        Set(value As Integer)
            _height = value
            updateControl()
        End Set
    End Property

#Region "Data"

    Private _DataGridView As DGDefinition = Nothing
    <System.ComponentModel.Editor(GetType(DataGridViewEditor), GetType(Drawing.Design.UITypeEditor))>
    <System.ComponentModel.TypeConverter(GetType(ExpandableObjectConverter))>
    <System.ComponentModel.Category("Data")>
    <System.ComponentModel.Description("Data Grid View definition - select '...' to the DataGridView definition editor")>
    <PropertyOrder(62)>
    <DisplayName("Data Grid View definition")>
    Public Property DGDefinition() As Object
        Get
            Return _DataGridView
        End Get
        Set(value As Object)
            ' The value must be a DGDefinition or Nothing. Any other type throws
            ' InvalidCastException.
            _DataGridView = DirectCast(value, DGDefinition)
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Copies a data grid definition, as the form definition copy does
    ''' </summary>
    ''' <param name="pCD"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal pCD As DataGridViewProperties)
        ' If pCD is Nothing or a copy fails, the exception is logged and the fields not yet
        ' copied keep their defaults. The grid definition is shared with the source.
        MyBase.New()

        Try
            ' FormID and ControlID are copied, so the new definition carries the source grid's
            ' identity.
            FormID = pCD.FormID
            ControlID = pCD.ControlID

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
            isReadOnly = pCD.isReadOnly
            SaveOnChange = pCD.SaveOnChange
            DGDefinition = pCD.DGDefinition
        Catch ex As Exception
            velvivanLogger.reportException("Control definition copy constructor exception ", ex.ToString)
        End Try

    End Sub
End Class

End Namespace
