' Holds an editable copy of one control's settings for a property grid, plus two string converters
' that give drop-down choices for border style and text alignment. The constructor copies values
' out of a ControlDefinition and keeps it in _CD. After the user edits, save writes the values
' back into that same _CD and returns it, so the class is used as load, edit, then save. Colours
' become opaque Color values on load and go back through ColourConversions on save. CSD_ComboBox
' builds on this by reusing both the constructor and save.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports VelriNex
Imports PririLia

Friend Class CSD
    ''' <summary>
    ''' These three identifiers start as "X" and are not set by the constructor or written by save.
    ''' </summary>
    Friend Property GUID As String = "X"
    Friend Property FormGUID As String = "X"
    Friend Property DiagramGUID As String = "X"
    ''' <summary>
    ''' The Category and Description attributes group and label each member in a property grid. The
    ''' defaults here apply only until the constructor overwrites them.
    ''' </summary>
    <Category("Description")> Friend ControlType As String = "NotSet"
    <Category("Description"), Description("Name for the control")> _
    Public Property Name As String = "NOTSET"
    <Description("Tooltip presented when hovering over the control"), Category("Data")> _
    Friend ToolTip As String = ""
    <Category("Geometry"), Description("x coordinate of the original")> _
    Public Property x As Integer = 100
    <Category("Geometry"), Description("y coordinate of the original")> _
    Public Property y As Integer = 100
    <Category("Geometry"), Description("width of control")> _
    Public Property width As Integer = 50
    <Category("Geometry"), Description("height of control")> _
    Public Property height As Integer = 50
    <Category("Attributes"), Description("Flag to enable the control")> _
    Public Property Enabled As Boolean = True
    <Category("Attributes"), Description("Order the sequence that will be followed when user presses tab key")> _
    Public Property TabOrder As Integer = 0
    <Category("Attributes"), Description("Use the letters TLRB to anchor the edge of the control to the form")> _
    Public Property Anchor As String = "TL"
    <Category("Attributes"), Description("Flag to indicate that the control is read only")> _
    Public Property isReadOnly As Boolean = False
    <Category("Attributes"), Description("Flag to indicate that the user is required to enter data for this control")> _
    Public Property Mandatory As Boolean = False
    ''' <summary>
    ''' TypeConverter points the grid at listOfBorderStyles, which supplies the drop-down values
    ''' while the value stays a plain string.
    ''' </summary>
    <Category("Appearance"), TypeConverter(GetType(listOfBorderStyles)), Description("Set the border style from list")> _
    Public Property BorderStyle As String = "None"
    <Category("Appearance"), TypeConverter(GetType(listOfTextAligns)), Description("Set the Text Alignment from list")> _
    Public Property TextAlign As String = ""


    ' BackColor & Font Settings
    <Category("Appearance"), Description("Set the back colour for the control")> _
    Public Property BackColor As Color
    <Category("Appearance"), Description("Set the fore colour for the control")> _
    Public Property ForeColor As Color
    <Category("Appearance"), Description("Select the text font")> _
    Public Property Font As Font = Ref_ControlPresets.eaForms_DefaultFont

    ''' <summary>
    ''' _CD is the definition this object was built from. save writes into it, and when it is
    ''' Nothing save skips every write and returns Nothing.
    ''' </summary>
    Friend _CD As ControlDefinition


    ''' <summary>
    ''' Copies each setting from pCD in order. If any step throws, the exception is reported, the
    ''' members after it keep their defaults, and construction still completes. ControlType is
    ''' copied in here but save does not write it back.
    ''' </summary>
    Public Sub New(ByRef pCD As ControlDefinition)
        Try
            _CD = pCD
            Me.ControlType = pCD.ControlType
            Me.Name = pCD.Name
            Me.ToolTip = pCD.ToolTip
            Me.x = pCD.x
            Me.y = pCD.y
            Me.width = pCD.width
            Me.height = pCD.height
            Me.Enabled = pCD.Enabled
            Me.TabOrder = pCD.TabOrder
            Me.Anchor = pCD.Anchor
            Me.isReadOnly = pCD.isReadOnly
            Me.Mandatory = pCD.Mandatory
            Me.BorderStyle = pCD.BorderStyle
            Me.TextAlign = pCD.TextAlign
            ' FromArgb(255, colour) keeps the RGB of the converted colour and forces alpha to 255,
            ' so the colour shown for editing is always fully opaque.
            Me.BackColor = System.Drawing.Color.FromArgb(255, ColourConversions.setControlColor(pCD.BackColor))
            Me.ForeColor = System.Drawing.Color.FromArgb(255, ColourConversions.setControlColor(pCD.ForeColor))
            Me.Font = pCD.Font
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub


    ''' <summary>
    ''' Overridable so a derived class can call this first and then add its own fields. Because of
    ''' the Catch, a failed write still returns _CD with the fields already updated before the
    ''' failure.
    ''' </summary>
    Public Overridable Function save() As ControlDefinition
        Try
            If _CD Is Nothing Then
                ' CD was not set up in the definition mode or for a view - we have the reference - no save needed
            Else
                ' Save of CD values to data store was not performed - update the definition values
                _CD.Name = Me.Name
                _CD.ToolTip = Me.ToolTip
                _CD.x = Me.x
                _CD.y = Me.y
                _CD.width = Me.width
                _CD.height = Me.height
                _CD.Enabled = Me.Enabled
                _CD.TabOrder = Me.TabOrder
                _CD.Anchor = Me.Anchor
                _CD.isReadOnly = Me.isReadOnly
                _CD.Mandatory = Me.Mandatory
                _CD.BorderStyle = Me.BorderStyle
                _CD.TextAlign = Me.TextAlign
                ' Colours are converted back through ColourConversions, the reverse direction of
                ' the conversion done in the constructor.
                _CD.BackColor = ColourConversions.saveSDColorAsRGB6HEXString(Me.BackColor)
                _CD.ForeColor = ColourConversions.saveSDColorAsRGB6HEXString(Me.ForeColor)
                _CD.Font = Me.Font
            End If
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return _CD
    End Function
End Class

''' <summary>
''' Derives from StringConverter so the property keeps a plain string value while the grid offers a
''' list.
''' </summary>
Friend Class listOfBorderStyles
    Inherits StringConverter

    Public Shared ComboListSources
    ' Set that the list of values is not fixed
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ' Provide the list of values for the BorderStyle
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        ' New String(2) declares upper bound 2, so the array holds exactly the three styles
        ' listed.
        Return New TypeConverter.StandardValuesCollection(New String(2) _
               {"None", "FixedSingle", "Fixed3D"})
    End Function
End Class

Friend Class listOfTextAligns
    Inherits StringConverter

    Public Shared ComboListSources
    ' Set that the list of values is not fixed
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ' Provide the list of values for the TextAlign
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        ' Upper bound 8 gives the nine alignment names, all written in lower case.
        Return New TypeConverter.StandardValuesCollection(New String(8) _
               {"bottomcenter", "bottomleft", "bottomright", "middlecenter", "middleleft", "middleright", "topcenter", "topleft", "topright"})
    End Function
End Class
