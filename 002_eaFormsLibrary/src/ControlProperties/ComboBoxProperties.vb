Imports System.Design
Imports System.Collections
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design


Namespace ControlProperties
''' <summary>
''' Serializable definition of a combo box control. The property grid groups its settings by
''' Category and orders them by PropertyOrder.
''' </summary>
<Serializable()> _
Public Class ComboBoxProperties
    Inherits eaFormslibrary.ControlProperties.CD

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copy constructor. Any exception is logged and swallowed, so a failed copy leaves a partly
    ''' filled object and does not raise an error.
    ''' </summary>
    Public Sub New(ByVal pCD As ComboBoxProperties)
        Try
            name = pCD.name
            x = pCD.x
            y = pCD.y
            width = pCD.width
            height = pCD.height

            backcolor = pCD.backcolor
            forecolor = pCD.forecolor
            Font = pCD.Font

            ToolTip = pCD.ToolTip
            Enabled = pCD.Enabled
            TabOrder = pCD.TabOrder
            Anchor = pCD.Anchor
            Autosize = pCD.Autosize

            ComboListSorted = pCD.ComboListSorted

            ' Reading pCD.ComboListValues may return the default list for the form type. The
            ' setter then passes the value through getCSV and sends the result to the shared
            ' ComboBoxListSelectorConverter.
            ComboListValues = pCD.ComboListValues
            Datasource = pCD.Datasource
            DefaultValue = pCD.DefaultValue

            Mandatory = pCD.Mandatory
            SaveOnChange = pCD.SaveOnChange

        Catch ex As Exception
            PririLia.velvivanLogger.reportException("Control definition copy constructor exception ", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new combo at the given position and size, with a sorted list and no default value.
    ''' </summary>
    Public Sub New(ByVal pType As ControlProperties.ControlTypes, ByVal pName As String, ByVal px As Integer, ByVal py As Integer,
                   ByVal pw As Integer, ByVal ph As Integer)
        name = pName
        x = px
        y = py
        width = pw
        height = ph
        ComboListSorted = True
        ' An empty list lets the ComboListValues getter fall back to the default list for the
        ' element or connector form type.
        ComboListValues = ""
        DefaultValue = ""
        Mandatory = False

    End Sub

    <ComponentModel.Category("Description"), _
        System.ComponentModel.Description("eaForms control type"), _
        PropertyOrder(12), _
        [ReadOnly](True)> _
    Public Overrides ReadOnly Property controltype() As ControlProperties.ControlTypes
        Get
            Return ControlProperties.ControlTypes.ComboBox
        End Get
    End Property

    Private _SaveOnChange As Boolean = True
    <ComponentModel.Category("Attributes"), _
        System.ComponentModel.Description("Flag to indicate that form contents should be saved on changes to the current control"), _
        PropertyOrder(60)> _
        Public Property SaveOnChange() As Boolean
        Get

            Return _SaveOnChange
        End Get
        Set(ByVal value As Boolean)

            _SaveOnChange = value
        End Set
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

#Region "Data"
    ''' <summary>
    ''' The getter replaces an empty value with a default that depends on the form type.
    ''' </summary>
    Private _Value As String = ""
    <System.ComponentModel.TypeConverter(GetType(eaFormslibrary.ControlProperties.TextBoxSourcesConverter)), _
PropertyOrder(62), _
System.ComponentModel.Category("Data"), _
        System.ComponentModel.Description("Data source")> _
Public Property Datasource() As String
        Get
            ' Example: if _Value is empty, an element form stores and returns "element.Complexity"
            ' and a connector form "connector.Direction". Any other form type, or no form
            ' definition, returns "". The default is written back, so the first read fixes it.
            _Value = If(_Value = "" AndAlso EFCP.eaf_FD IsNot Nothing AndAlso EFCP.eaf_FD.EAFormType = VelriNex.velvivanObject.velvivanObjectType.element, "element.Complexity", _Value)
            _Value = If(_Value = "" AndAlso EFCP.eaf_FD IsNot Nothing AndAlso EFCP.eaf_FD.EAFormType = VelriNex.velvivanObject.velvivanObjectType.connector, "connector.Direction", _Value)
            Return _Value
        End Get
        Set(ByVal value As String)
            _Value = value
        End Set
    End Property

    ''' <summary>
    ''' Fallback lists used when ComboListValues is empty: the first for element forms, the second
    ''' for connector forms.
    ''' </summary>
    Private Const _DefaultElementComboListCSV As String = "Easy,Medium,Difficult"
    Private Const _DefaultConnectorComboListCSV As String = "Unspecified, Source->Destination, Destintation->Source,B-Directional"

    Private _ComboListSource As String = ""
    <System.ComponentModel.TypeConverter(GetType(ComboBoxListConverter)), _
       PropertyOrder(65), _
       System.ComponentModel.Category("Data"), _
        System.ComponentModel.Description("Default state")> _
       Public Property ComboListValues() As String
        Get
            ' As with Datasource, the default is stored on first read.
            _ComboListSource = If(_ComboListSource = "" AndAlso EFCP.eaf_FD IsNot Nothing AndAlso EFCP.eaf_FD.EAFormType = VelriNex.velvivanObject.velvivanObjectType.element, _DefaultElementComboListCSV, _ComboListSource)
            _ComboListSource = If(_ComboListSource = "" AndAlso EFCP.eaf_FD IsNot Nothing AndAlso EFCP.eaf_FD.EAFormType = VelriNex.velvivanObject.velvivanObjectType.connector, _DefaultConnectorComboListCSV, _ComboListSource)

            Return _ComboListSource
        End Get
        Set(ByVal value As String)
            ' getCSV treats the value as a reference-list name. The result "No items to select"
            ' means the value is not such a list, so the raw text is kept as the CSV.
            Dim parsedData As String = EA_Properties_Support.getCSV(value)

            If parsedData = "No items to select" Then
                ' Default is going to be null for reference list data which does not populate in the constructor
                _ComboListSource = value
            Else
                _ComboListSource = parsedData
            End If
            ' Sends the list to the selector converter so the DefaultValue dropdown offers these
            ' items. The converter holds one shared list, so whichever combo last set it decides
            ' the choices.
            ComboBoxListSelectorConverter.setInfo(_ComboListSource)
        End Set
    End Property

    Private _ComboListSorted As Boolean = True
    <PropertyOrder(68), _
    System.ComponentModel.Category("Data"), _
        System.ComponentModel.Description("Default state")> _
    Public Property ComboListSorted() As Boolean
        Get
            Return _ComboListSorted
        End Get
        Set(ByVal value As Boolean)
            _ComboListSorted = value
        End Set
    End Property

    Private _DefaultValue As String = ""
    <System.ComponentModel.TypeConverter(GetType(ComboBoxListSelectorConverter)), _
    PropertyOrder(66), _
    System.ComponentModel.Category("Data"), _
        System.ComponentModel.Description("Default state")> _
    Public Property DefaultValue() As String
        Get
            ' Refreshes the shared list on read, since the grid may last have shown another combo.
            ' The field is used here, not the getter, so the form-type default is not applied.
            ComboBoxListSelectorConverter.setInfo(_ComboListSource)

            Return _DefaultValue
        End Get
        Set(ByVal value As String)
            _DefaultValue = value
        End Set
    End Property
#End Region

End Class

''<summary>
'' ComboBoxListConverter controls populating a dropdown during execution for the Properties Grid using a standard values collection
''</summary>
Public Class ComboBoxListConverter
    Inherits StringConverter

    '<summary>
    '' Returns true if the "has standard values" glyph should be displayed and
    '' to indicate that standard values may be passed to the GetStandardValues method for display.
    '' returns False indicates to MSFT that there are no standard values
    ''</summary>
    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) _
    As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Offers the reference-list names for the current form type. A lookup failure is logged and
    ''' the fixed list below is returned.
    ''' </summary>
    Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) _
    As StandardValuesCollection
        Dim refLists As ArrayList = Nothing

        Try
            refLists = eaFormslibrary.reference.ReferenceComboBox.getListOfEAItemComboBoxReferenceLists(EFCP.eaf_FD.EAFormType)
        Catch ex As Exception
            PririLia.velvivanLogger.reportException("Error with Getting standard values for ComboBoxProperties " & ex.ToString, "")
        End Try

        If refLists IsNot Nothing Then
            Return New StandardValuesCollection(refLists)
        End If
        Dim test(1) As String
            test(0) = "a"
            test(1) = "b"
            Return New StandardValuesCollection(test)
    End Function

    Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) _
    As Boolean
        ' False so the user can also type a value that is not in the list, such as a literal CSV.
        Return False
    End Function

   
End Class

''<summary>
'' ComboBoxListSelectorConverter controls populating a dropdown during execution for the Properties Grid using a standard values collection
''</summary>
Public Class ComboBoxListSelectorConverter
    Inherits StringConverter

    ''' <summary>
    ''' Shared by all instances; the last setInfo call decides what every DefaultValue dropdown
    ''' shows.
    ''' </summary>
    Private Shared _CSV As String = ""

    ''<summary>
    '' set combobox list csv
    ''</summary>
    Public Shared Sub setInfo(ByVal pCSV As String)
        _CSV = pCSV
    End Sub

    '<summary>
    '' Returns true if the "has standard values" glyph should be displayed and
    '' to indicate that standard values may be passed to the GetStandardValues method for display.
    '' returns False indicates to MSFT that there are no standard values
    ''</summary>
    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) _
    As Boolean
        Return True
    End Function

    Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) _
    As StandardValuesCollection

        Dim refLists As ArrayList = VelriNex.util.CSVArrayListConversion.convertComplexCSVtoArrayList(_CSV)

        If refLists IsNot Nothing Then
            Return New StandardValuesCollection(refLists)
        End If
        Dim test(1) As String
        test(0) = "a"
        test(1) = "b"
        Return New StandardValuesCollection(test)
    End Function

    Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) _
    As Boolean
        ' True: the default value must be one of the list items.
        Return True
    End Function


End Class

End Namespace
