' Describes one control on a designed form: its identity, placement, colours, font, data source
' and related model element, with a default for every setting. The Category and ReadOnly
' attributes group and lock entries for a property grid. Instances are built empty, copied from
' another definition, or created from a type, name, owning GUIDs and a bounding box. Both
' converter classes fill a grid drop-down from the shared frmControlProperties.ContentSources
' list.
Imports System.ComponentModel

Friend Class ControlDefinition
    ''' <summary>
    ''' Assigned only by the copy constructor; the other constructors leave it unset.
    ''' </summary>
    Friend DGDefinition As FDCD.DGDefinition
    <Category("Description")> _
    Friend ControlType As String = "NotSet"
    Friend isActive As Boolean = False
    <CategoryAttribute("Description")> _
    Property Name() As String = "NOTSET"
    Property GUID() As String = "X"
    <ReadOnlyAttribute(True)> _
    <CategoryAttribute("ID")> _
    Property ControlID() As Integer = 0
    Property FormGUID() As String = "X"
    <ReadOnlyAttribute(True)> _
    <CategoryAttribute("ID")> _
    Property FormID() As Integer = 0
    Property DiagramGUID() As String = "X"
    Property Value() As String = "VALUE"
    Property DefaultValue() As String = "Default Value"
    Property NextPlace() As String = "Next place"
    Property Text() As String = "NOTSET"
    ''' <summary>
    ''' A field rather than a property, so property-grid views that list properties do not show it.
    ''' </summary>
    Friend ToolTip As String = ""
    ''' <summary>
    ''' Position and size are in the same integer units the caller passes to the sizing constructor.
    ''' The defaults give a 50 by 50 box at (100, 100).
    ''' </summary>
    Property x() As Integer = 100
    Property y() As Integer = 100
    Property width() As Integer = 50
    Property height() As Integer = 50
    Property Enabled() As Boolean = True
    Property TabOrder() As Integer = 0
    Property Anchor() As String = "TL"
    Property Autosize() As Boolean = False
    Property AllowDrop() As Boolean = False
    Property isReadOnly() As Boolean = False
    Property Mandatory() As Boolean = False
    Property SaveOnChange() As Boolean = False
    Property BorderStyle() As String = "None"
    Property TextAlign() As String = ""
    ''' <summary>
    ''' Colours are held as hex text, for example "F5F5F5" for the default background. They become
    ''' the Color values in BC and FC.
    ''' </summary>
    Property BackColor() As String = "F5F5F5"
    Property BackImage() As Image = Nothing
    Property ForeColor() As String = "000000"
    Property Font() As Font = Ref_ControlPresets.eaForms_DefaultFont
    ''' <summary>
    ''' BC and FC are only derived in the copy constructor, from BackColor and ForeColor with alpha
    ''' fixed at 255 so the colour is fully opaque. Under the other constructors they stay an empty
    ''' Color until set elsewhere.
    ''' </summary>
    Property BC() As Color
    Property FC() As Color
    Property ComboListSource() As String = ""
    Property ComboListStyle() As String = ""
    Property ComboListSorted() As Boolean = True
    Property RelatedElementName() As String = ""
    Property RelatedElementType() As String = ""
    Property RelatedElementStereotype() As String = ""
    Property RelatedConnectorType() As String = ""
    Property RelatedConnectorStereotype() As String = ""
    Property IncludeDefaultScript() As Boolean = False

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies another definition. GUID, ControlID, FormGUID, FormID and DiagramGUID are not
    ''' copied and keep their defaults.
    ''' </summary>
    Public Sub New(ByVal pCD As ControlDefinition)
        ' If pCD is Nothing or any read throws, the catch reports it and the members not yet
        ' assigned keep their defaults. The result is then only partly copied.
        Try
            ControlType = pCD.ControlType
            isActive = pCD.isActive
            Name = pCD.Name
            Text = pCD.Text
            Value = pCD.Value
            DefaultValue = pCD.DefaultValue
            NextPlace = pCD.NextPlace
            Mandatory = pCD.Mandatory
            SaveOnChange = pCD.SaveOnChange
            ToolTip = pCD.ToolTip
            x = pCD.x
            y = pCD.y
            width = pCD.width
            height = pCD.height
            Enabled = pCD.Enabled
            TabOrder = pCD.TabOrder
            Anchor = pCD.Anchor
            Autosize = pCD.Autosize
            AllowDrop = pCD.AllowDrop
            isReadOnly = pCD.isReadOnly
            BorderStyle = pCD.BorderStyle
            TextAlign = pCD.TextAlign
            BackColor = pCD.BackColor
            ForeColor = pCD.ForeColor
            ' Font and Image are reference types, so the copy shares the same Font and BackImage
            ' objects as the source.
            Font = pCD.Font
            BC = Color.FromArgb(255, VelriNex.ColourConversions.setControlColor(pCD.BackColor))
            FC = Color.FromArgb(255, VelriNex.ColourConversions.setControlColor(pCD.ForeColor))
            ComboListSource = pCD.ComboListSource
            ComboListStyle = pCD.ComboListStyle
            ComboListSorted = pCD.ComboListSorted
            RelatedElementName = pCD.RelatedElementName
            RelatedElementType = pCD.RelatedElementType
            RelatedElementStereotype = pCD.RelatedElementStereotype
            RelatedConnectorType = pCD.RelatedConnectorType
            RelatedConnectorStereotype = pCD.RelatedConnectorStereotype
            BackImage = pCD.BackImage
            IncludeDefaultScript = pCD.IncludeDefaultScript
            DGDefinition = pCD.DGDefinition
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Control definition copy constructor exception ", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new control on a form and diagram. pElementGUID becomes GUID, and ControlID and
    ''' FormID stay 0. Text and Value both start as pName, and DefaultValue gets a placeholder
    ''' prompt.
    ''' </summary>
    Public Sub New(ByVal pType As String, ByVal pName As String, ByVal pFormGUID As String, ByVal pDiagramGUID As String, ByVal pElementGUID As String, ByVal px As Integer, ByVal py As Integer, ByVal pw As Integer, ByVal ph As Integer)
        ControlType = pType
        Name = pName
        Text = pName
        FormGUID = pFormGUID
        DiagramGUID = pDiagramGUID
        GUID = pElementGUID
        x = px
        y = py
        width = pw
        height = ph
        DefaultValue = "Set default value"
        Value = pName
    End Sub
End Class
Friend Class listOfFields : Inherits StringConverter
    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        ' Returning True makes the property grid offer a list of standard values for a property
        ' that uses this converter.
        Return True 'true to show a drop down picklist, false to allow free-form entry
    End Function

    Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
        Dim sa As StandardValuesCollection
        ' The list is read on every call, so the drop-down shows whatever ContentSources holds
        ' when it opens.
        Dim list As ArrayList = frmControlProperties.ContentSources
        sa = New StandardValuesCollection(list)
        Return sa
    End Function
End Class
Friend Class listOfTaggedValues : Inherits StringConverter
    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True 'true to show a drop down picklist, false to allow free-form entry
    End Function

    Public Overloads Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
        Dim sa As StandardValuesCollection
        ' Same source as listOfFields, so both converters offer the same choices.
        Dim list As ArrayList = frmControlProperties.ContentSources
        sa = New StandardValuesCollection(list)
        Return sa
    End Function
End Class
