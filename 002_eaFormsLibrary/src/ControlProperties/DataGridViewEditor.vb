' Supplies the property-grid editor for data grid settings and the serializable classes that
' describe a grid. When the grid value is edited, DataGridViewEditor asks the host for a dialog
' service, opens frmDGInformation on the DataGridViewProperties being edited and returns the
' DGDefinition the dialog built. A DGDefinition holds a name, a sort column, one DGTarget for the
' items that feed the grid, and an ordered list of DGColumn entries.
Imports System.Collections.Generic


Namespace ControlProperties
''' <summary>
''' As a UITypeEditor, it is asked for its edit style first, which requests a button opening a modal
''' dialog. EditValue runs when that button is pressed.
''' </summary>
Class DataGridViewEditor
    Inherits System.Drawing.Design.UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        ' Tell the GUI that we want a modal dialog box.
        ' We could also return None for no dialog, or
        ' DropDown to use a drop-down combo-box-style
        ' editor.
        Return System.Drawing.Design.UITypeEditorEditStyle.Modal
    End Function

    ' Display the editor dialog box.
    Public Overrides Function EditValue( _
        ByVal context As System.ComponentModel.ITypeDescriptorContext, _
        ByVal provider As System.IServiceProvider, _
        ByVal value As [Object]) As [Object]

        ' See if we could get an editor object.
        Dim theEditorService As System.Windows.Forms.Design.IWindowsFormsEditorService _
            = DirectCast(provider.GetService( _
            GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)),  _
            System.Windows.Forms.Design.IWindowsFormsEditorService)

        ' Without the Windows Forms editor service no dialog can be shown, so Nothing comes back
        ' rather than the current value. context.Instance must be a DataGridViewProperties, or the
        ' DirectCast below throws InvalidCastException.
        If theEditorService Is Nothing Then Return Nothing

        ' Create an instance of the UI editor.
        Dim editor As New eaFormslibrary.FDCDEditing.frmDGInformation(DirectCast(context.Instance, DataGridViewProperties), "Add Data Grid")

        ' Display the form as a modal dialog box.
        Dim result As System.Windows.Forms.DialogResult =  theEditorService.ShowDialog(editor)
        ' If the user pressed OK, return the new value.
        If result = Windows.Forms.DialogResult.OK Then
            ' Only OK hands back the dialog's definition. Cancel or closing the dialog falls
            ' through and keeps the value unchanged.
            Return editor.myDGDefinition
        End If

        ' Otherwise return the original value.
        Return value
    End Function
End Class
        ''' <summary>
        ''' definition of a datagrid view, containing a view of targets and columns in the target
        ''' </summary>
<Serializable()> _
Public Class DGDefinition
    ''' <summary>
    ''' DGName stays Nothing after the parameterless constructor. SortColumn starts empty, and
    ''' triplets and columns start as fresh empty objects.
    ''' </summary>
    Public DGName As String
    Public SortColumn As String = ""
    Public triplets As New DGTarget
    Public columns As New List(Of DGColumn)
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Stores the passed objects themselves, not copies, so later changes the caller makes to
    ''' pTriplets or pColumns show up here. Passing Nothing replaces the default instances with
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal pName As String, ByVal pSortColumn As String, ByVal pTriplets As DGTarget, ByVal pColumns As List(Of DGColumn))
        DGName = pName
        SortColumn = pSortColumn
        triplets = pTriplets
        columns = pColumns
    End Sub
End Class
''' <summary>
''' All four values are typed Object, so anything can be assigned. For the class to be serialized,
''' each stored value must itself be serializable.
''' </summary>
<Serializable()> _
Public Class DGTarget
    Private _MDG As Object
    Private _ElementType As Object
    Private _Stereotype As Object
    Private _MainStereotype As Object
    Public Property MDG As Object
        Get
            Return _MDG
        End Get
        Set(value As Object)
            _MDG = value
        End Set
    End Property

    Public Property ElementType As Object
        Get
            Return _ElementType
        End Get
        Set(value As Object)
            _ElementType = value
        End Set
    End Property

    Public Property Stereotype As Object
        Get
            Return _Stereotype
        End Get
        Set(value As Object)
            _Stereotype = value
        End Set
    End Property

    Public Property MainStereotype As Object
        Get
            Return _MainStereotype
        End Get
        Set(value As Object)
            _MainStereotype = value
        End Set
    End Property
End Class
<Serializable()> _
Public Class DGColumn
    Private _ColumnName As String
    Private _DataField As String
    Public columnType As String
    Private _ComboBoxDatavalues As String
    Private _ComboBoxDefaultValue As String
    ''' <summary>
    ''' UInteger, so a column width can never be negative; it starts at 0.
    ''' </summary>
    Private _width As UInteger
    ''' <summary>
    ''' Columns are editable unless this is set to True.
    ''' </summary>
    Private _isReadOnly As Boolean = False
    Public Property ColumnName() As String
        Get
            Return _ColumnName
        End Get
        Set(value As String)
            _ColumnName = value
        End Set
    End Property

    Public Property DataField() As String
        Get
            Return _DataField
        End Get
        Set(value As String)
            _DataField = value
        End Set
    End Property

    Public Property ComboBoxDatavalues As String
        Get
            Return _ComboBoxDatavalues
        End Get
        Set(value As String)
            _ComboBoxDatavalues = value
        End Set
    End Property

    Public Property ComboBoxDefaultValue As String
        Get
            Return _ComboBoxDefaultValue
        End Get
        Set(value As String)
            _ComboBoxDefaultValue = value
        End Set
    End Property

    Public Property width As UInteger
        Get
            Return _width
        End Get
        Set(value As UInteger)
            _width = value
        End Set
    End Property

    Public Property isReadOnly As Boolean
        Get
            Return _isReadOnly
        End Get
        Set(value As Boolean)
            _isReadOnly = value
        End Set
    End Property

End Class

End Namespace
