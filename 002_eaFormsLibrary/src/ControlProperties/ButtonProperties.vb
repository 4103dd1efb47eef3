' Holds the design-time settings of one button on an eaForms form, as shown and edited in a
' property grid. The button's Action decides which Data properties the grid shows: the custom
' GetProperties builds an exclusion list for that action and drops those descriptors. The
' NextPackage property links the user's package choice to the EA repository, either by GUID lookup
' or through an interactive package picker. The converter classes fill the grid dropdowns from the
' shared eaf_FD form definition and eaf_Repository, so both must be set before the grid opens a
' list. CDUpdateEventArgs carries a control ID and its properties object with an event.
Imports eaFormslibrary.Buttons
Imports System.ComponentModel ' needed for the browseable tag
Imports System.Xml.Serialization
Imports VelriNex
Imports eaFormslibrary.Description_Category
Imports eaFormslibrary.Misc_Category
Imports eaFormslibrary.Presentation_Category
Imports eaFormslibrary.eaFormslibraryFunctions
Imports eaFormslibrary.reference.ReferenceButtons

Namespace ControlProperties
''' <summary>
''' Settings for one button control. Because Action carries RefreshProperties, the grid asks for the
''' property list again after each Action change, so the filtered set follows the chosen action.
''' </summary>
<Serializable()> _
Public Class ButtonProperties
    Inherits CD
    Implements ICustomTypeDescriptor


    ' currently handles E.G. addattribute, addcomponent, adddiagram, addaLinkedElement

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Copy constructor that copies each setting from pCD one field at a time. If any copy throws,
    ''' the exception is logged and not rethrown, so the caller gets an object whose fields after
    ''' the failing one keep their defaults.
    ''' </summary>
    Public Sub New(ByVal pCD As ButtonProperties)
        MyBase.New()
        Try
            With pCD
                Me.name = .name
                Me.x = .x
                Me.y = .y
                Me.width = .width
                Me.height = .height
                Me.BackColor = .BackColor
                Me.ForeColor = .ForeColor
                Me.Font = .Font
                Me.ToolTip = .ToolTip
                Me.Enabled = .Enabled
                Me.tabOrder = .tabOrder
                Me.Anchor = .Anchor
                Me.Autosize = .Autosize
                Me.DisplayText = .DisplayText
                Me.TextAlign = .TextAlign
                Me.Script = .Script


                ' currently, these are "default values"
                Me.Value = .Value
                Me.DefaultValue = .DefaultValue
                Me.Action = .Action

                ' specific button code
                Me.NextFormName = .NextFormName
                Me.TargetChildStereotype = .TargetChildStereotype
                Me.TargetParentStereotype = .TargetParentStereotype
                ' The package fields are copied directly, not through NextPackage, whose getter
                ' may open the picker and whose setter would set the marker pair for a name.
                Me.NextPackageGUID = .NextPackageGUID
                Me.NextPackageName = .NextPackageName

            End With

        Catch ex As Exception
            PririLia.velvivanLogger.reportException("Control definition copy constructor exception ", ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Builds a button at the given position and size. Value starts as the control name, so a
    ''' button made with pName "OK" has Value "OK". TextAlign is set here, which replaces the field
    ''' default and also runs updateControl through the setter.
    ''' </summary>
    Public Sub New(ByVal pName As String, ByVal px As Integer, ByVal py As Integer, ByVal pw As Integer, ByVal ph As Integer)
        MyBase.New()
        Me.TextAlign = "middlecenter"
        Me.name = pName
        Me.x = px
        Me.y = py
        Me.width = pw
        Me.height = ph
        ' currently, these are "default values"
        Me.DefaultValue = "Set default value"
        Me.Value = pName
        Me.Enabled = True

    End Sub

    Private _NextFormName As String = ""
    ''' <summary>
    ''' These two fields are public and NextPackage is marked XmlIgnore, so XML serialization stores
    ''' the package through these fields and not through the property.
    ''' </summary>
    Public NextPackageName As String = ""
    Public NextPackageGUID As String = ""
    Private _TargetNextPackageRelativeParentStereoType As String = ""
    Private _TargetNextPackageRelativeChildStereoType As String = ""

    ''' <summary>
    ''' The dropdown comes from NextFormConverter, which allows only the form names it lists.
    ''' </summary>
    <TypeConverter(GetType(eaFormslibrary.ControlProperties.NextFormConverter))> _
    <Category("Data")> _
    <PropertyOrder(62)> _
    <Description("Next form")> _
    Public Property NextFormName() As String
        Get
            Return _NextFormName
        End Get

        Set(ByVal value As String)
            _NextFormName = value
        End Set
    End Property

    ''' <summary>
    ''' The PackagePicker editor supplies the value. The setter only accepts a GUID; any other text
    ''' stores the marker pair and defers the lookup to the getter.
    ''' </summary>
    <Browsable(True)> _
    <Editor(GetType(Buttons.PackagePicker), GetType(System.Drawing.Design.UITypeEditor))> _
    <Category("Data")> _
    <XmlIgnore()> _
    <Description("Next package")> _
    <PropertyOrder(62)> _
    Public Property NextPackage() As String
        Get
            ' The getter can open a package picker. This happens only when the setter has stored
            ' the invalid-GUID marker text, and only on package forms. It then overwrites
            ' NextPackageGUID with the GUID that getpackage returns. When the user gives up or the
            ' form is not a package form, both become "Not set", so the next read does not open the
            ' picker again.
            If NextPackageName = "no valid package selected" Then
                ' find valid EA package GUID from tree for named package
                NextPackageGUID = getpackage()
                If NextPackageGUID Is Nothing Then NextPackageGUID = "Not set" : NextPackageName = "Not set"
            End If
            Return NextPackageName
        End Get
        Set(value As String)
            ' A valid GUID is kept and the element's current name is read from the repository. Any
            ' text that is not a GUID, such as a package name typed by hand, gives GUID "Not set"
            ' and the marker name, so the next read runs getpackage.
            If VelriNex.EAUtil.EAObjectChecks.ValidGUID(value) Then
                NextPackageGUID = value
                NextPackageName = eaf_Repository.GetElementByGuid(NextPackageGUID).Name
            Else
                NextPackageGUID = "Not set"
                NextPackageName = "no valid package selected"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lets the user pick a package, but only when the current form's EAFormType is Package. It
    ''' returns the chosen package's GUID and, as a side effect, sets NextPackageName. It returns
    ''' Nothing when the form is not a package form or the user stops choosing.
    ''' </summary>
    Private Function getpackage() As String
        Dim PackageElement As EA.Element
        Dim tPackageID As Integer

        If eaf_FD.EAFormType = velvivanObject.velvivanObjectType.Package Then
            ' InvokeConstructPicker returns an element ID restricted to packages. Zero means
            ' nothing usable was chosen.
            tPackageID = eaf_Repository.InvokeConstructPicker("IncludedTypes=Package")
            If tPackageID = 0 Then
                ' The dialog repeats while the ID is still zero and the user answers Yes.
                ' Answering No leaves the ID at zero, which leads to the Nothing return below.
                Do While tPackageID = 0 And MsgBox("Please select a valid package - you cannot select a root node - do you want to try again", MsgBoxStyle.YesNo) = vbYes
                    tPackageID = eaf_Repository.InvokeConstructPicker("IncludedTypes=Package")
                    If tPackageID > 0 Then Exit Do
                Loop
            End If

            If tPackageID = 0 Then
                Return Nothing
            Else
                PackageElement = eaf_Repository.GetElementByID(tPackageID)
                Dim tPackageGUID As String = PackageElement.ElementGUID

                ' The GUID is checked against the repository before it is returned. On the other
                ' path no Return runs, so the function yields Nothing and the getter then sets
                ' both fields to "Not set".
                If velvivanObject.velvivanElement.isValidElementGUID(eaf_Repository, tPackageGUID) Then

                    NextPackageName = PackageElement.Name
                    Return tPackageGUID
                Else
                    NextPackageName = "Not valid"
                    NextPackageName = "Not set"
                End If
            End If
        Else
            Return Nothing
            'can't handle cos we don't know
        End If

    End Function

    ''' <summary>
    ''' Stereotype of the parent used when the action moves to a relative package. The filter shows
    ''' it only for the two "(relative)" actions.
    ''' </summary>
    <TypeConverter(GetType(eaFormslibrary.ControlProperties.StereotypeListSelectorConverter))> _
    <Category("Data")> _
    <PropertyOrder(62)> _
    <Description("Target parent stereotype")> _
    Public Property TargetParentStereotype() As String
        Get
            Return _TargetNextPackageRelativeParentStereoType
        End Get

        Set(ByVal value As String)
            _TargetNextPackageRelativeParentStereoType = value
        End Set
    End Property

    ''' <summary>
    ''' Stereotype of the child used by the "(relative)" package actions. It has the same dropdown
    ''' source and visibility as the parent stereotype.
    ''' </summary>
    <TypeConverter(GetType(eaFormslibrary.ControlProperties.StereotypeListSelectorConverter))> _
    <Category("Data")> _
    <PropertyOrder(62)> _
    <Description("Target child stereotype")> _
    Public Property TargetChildStereotype() As String
        Get
            Return _TargetNextPackageRelativeChildStereoType
        End Get

        Set(ByVal value As String)
            _TargetNextPackageRelativeChildStereoType = value
        End Set
    End Property


    ' Following properties to be displayed in the Design properties window
    ' by adding the attributes below

    <Description("eaForms control type")> _
    <Category("Description")> _
    <[ReadOnly](True)> _
    <PropertyOrder(12)> _
    Public Overrides ReadOnly Property controltype() As ControlProperties.ControlTypes
        Get
            ' Fixed type reported to the base class. The grid shows it read-only, and there is no
            ' setter.
            Return ControlProperties.ControlTypes.Button
        End Get
    End Property

    ''' <summary>
    ''' New buttons start with "Save", which falls in the case that hides every action-specific Data
    ''' property until another action is chosen.
    ''' </summary>
    Private _Action As String = "Save"
    <PropertyOrder(62)> _
    <Category("Data")> _
    <Description("Button action")> _
    <RefreshProperties(System.ComponentModel.RefreshProperties.Repaint)> _
    <TypeConverter(GetType(eaFormslibrary.ControlProperties.ButtonActionConverter))> _
    Public Property Action() As String
        Get
            Return _Action
        End Get

        Set(ByVal value As String)
            _Action = value
        End Set
    End Property

    ''' <summary>
    ''' Value, DefaultValue, DisplayText and TextAlign are declared Shadows. Code that reaches them
    ''' through a base-class reference uses the base members, not these fields.
    ''' </summary>
    Private _Value As String = ""
    <Category("Data")> _
    <PropertyOrder(58)> _
    <Description("Value")> _
    Public Shadows Property Value() As String
        Get
            Return _Value
        End Get
        Set(value As String)
            _Value = value
        End Set
    End Property

    Private _DefaultValue As String = ""
    <PropertyOrder(58)> _
    <Category("Data")> _
            <Description("Default value")> _
    Public Shadows Property DefaultValue() As String
        Get
            Return _DefaultValue
        End Get
        Set(ByVal Value As String)
            _DefaultValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Shown in the grid with a multiline string editor.
    ''' </summary>
    Private _DisplayText As String = ""
    <Description("Display text")> _
    <Category("Description")> _
    <Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", _
            "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> _
    <PropertyOrder(10)> _
    Public Shadows Property DisplayText() As String
        Get
            Return _DisplayText
        End Get
        Set(ByVal Value As String)
            _DisplayText = Value
            ' The field is stored first so that updateControl sees the new text.
            updateControl()
        End Set
    End Property
    ''' <summary>
    ''' Choices come from ContentAlignConverter. The default "MiddleCenter" applies only to objects
    ''' not made by the named constructor.
    ''' </summary>
    Private _ContentAlign As String = "MiddleCenter"
    <PropertyOrder(34)> _
    <Category("Presentation")> _
    <Description("Text align")> _
    <TypeConverter(GetType(eaFormslibrary.ControlProperties.ContentAlignConverter))> _
    Public Shadows Property TextAlign() As String
        Get
            Return _ContentAlign
        End Get
        Set(ByVal Value As String)
            _ContentAlign = Value
            ' The control is refreshed after each alignment change.
            updateControl()
        End Set
    End Property
    '' Override the GetProperties method to return our custom properties
    '' NOTE: You can do all kinds of things here, 
    '' including filtering out properties based on the attributes. 
    '' This is just a bare bones example. 

    Friend Overrides Function ICustomTypeDescriptor_GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection

        ' Every case hides the xml colour, font and image properties, DefaultValue and Value. The
        ' cases differ only in which of NextFormName, NextPackage, Script and the stereotype pair
        ' stay visible. For example, "Conditional next form" keeps NextFormName and Script, "Next
        ' Package" keeps only NextPackage, and Case Else hides all five.
        Dim filter As New List(Of PropertyDescriptor)
        Dim propertyName As String


        Dim excludedProps() As String

        ' include property name in the excludedProps array below to remove browsable design properties
        Select Case _Action
            Case "Add connector tag", "Add note to element", "Add linked element", "Add owned element", "Add owned linked element"
                excludedProps = New String() {"xmlBackColour", "xmlFont", "xmlImage", "xmlForeColour", "xmlBackImage", "DefaultValue", "NextFormName", "NextPackage", "Script", "TargetChildStereotype", "TargetParentStereotype", "Value"}

        Case "Add Actors", "Add PreCondition", "Detail", "Add PostCondition", "Refresh", "Update", "Save", "Cancel", "Add Tagged Value", "Add Attribute", "Add Operation"
            excludedProps = New String() {"xmlBackColour", "xmlFont", "xmlImage", "xmlForeColour", "xmlBackImage", "DefaultValue", "NextFormName", "NextPackage", "Script", "TargetChildStereotype", "TargetParentStereotype", "Value"}

        Case "Run script"
                excludedProps = New String() {"xmlBackColour", "xmlFont", "xmlImage", "xmlForeColour", "xmlBackImage", "DefaultValue", "NextFormName", "NextPackage", "TargetChildStereotype", "TargetParentStereotype", "Value"}

        Case "Save and run script", "Run script and conditionally Save"
            excludedProps = New String() {"xmlBackColour", "xmlFont", "xmlImage", "xmlForeColour", "xmlBackImage", "DefaultValue", "NextFormName", "NextPackage", "TargetChildStereotype", "TargetParentStereotype", "Value"}

        Case "Next Package", "Save and Next Package"
                excludedProps = New String() {"xmlBackColour", "xmlFont", "xmlImage", "xmlForeColour", "xmlBackImage", "DefaultValue", "NextFormName", "Script", "TargetChildStereotype", "TargetParentStereotype", "Value"}

            Case "Next Package (relative)", "Save and Next Package (relative)"
            excludedProps = New String() {"xmlBackColour", "xmlFont", "xmlImage", "xmlForeColour", "xmlBackImage", "DefaultValue", "NextFormName", "NextPackage", "Script", "Value"}


        Case "Next Form"
                excludedProps = New String() {"xmlBackColour", "xmlFont", "xmlImage", "xmlForeColour", "xmlBackImage", "DefaultValue", "NextPackage", "Script", "TargetChildStereotype", "TargetParentStereotype", "Value"}
            Case "Conditional next form"
                excludedProps = New String() {"xmlBackColour", "xmlFont", "xmlImage", "xmlForeColour", "xmlBackImage", "DefaultValue", "NextPackage", "TargetChildStereotype", "TargetParentStereotype", "Value"}
            Case "Up to parent"
                excludedProps = New String() {"xmlBackColour", "xmlFont", "xmlImage", "xmlForeColour", "xmlBackImage", "DefaultValue", "NextFormName", "NextPackage", "Script", "TargetChildStereotype", "TargetParentStereotype", "Value"}
        Case Else
                excludedProps = New String() {"xmlBackColour", "xmlFont", "xmlImage", "xmlForeColour", "xmlBackImage", "DefaultValue", "NextFormName", "NextPackage", "Script", "TargetChildStereotype", "TargetParentStereotype", "Value"}
        End Select


        ' Get the collection of Properties (members)
        Dim returnProperties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me.GetType, attributes)

        ' Now loop through each member, checking its name against the excluded list.
        For Each prop As PropertyDescriptor In returnProperties
            ' Names are matched exactly against the exclusion array, so a descriptor whose name
            ' differs in any way from the listed text stays visible.
            propertyName = prop.Name
            If excludedProps.Contains(propertyName) Then
                'delete/exclude property from display
            Else
                filter.Add(prop)
            End If
        Next
        ' Kept descriptors stay in the order TypeDescriptor returned them. PropertyOrder then sets
        ' the order in which they are displayed.
        Dim updatedProperties As PropertyDescriptorCollection = New PropertyDescriptorCollection(filter.ToArray())

        Return updatedProperties

    End Function


    ''' <summary>
    ''' Script text is visible only for the run-script actions and "Conditional next form". For
    ''' every other action it is hidden but still kept.
    ''' </summary>
    <PropertyOrder(64)> _
    <Category("Data")> _
    <Description("Script")> _
    <Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", _
            "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> _
    Public Property Script As String = ""


End Class

''' <summary>
''' Supplies the list of target form names for NextFormName.
''' </summary>
Public Class NextFormConverter
    Inherits StringConverter

    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function 'GetStandardValuesSupported

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        ' The names come from FBFS.FilteredFormNames for the current form definition, so eaf_FD
        ' must be set before the dropdown opens.
        Dim NextFormNameList As ArrayList = FBFS.FilteredFormNames(eaf_FD)
        Return New TypeConverter.StandardValuesCollection(NextFormNameList)
    End Function 'GetStandardValues

    ''' <summary>
    ''' Returning True limits the grid to the listed names, so free text cannot be typed.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function 'GetStandardValuesExclusive
End Class


''' <summary>
''' Supplies the stereotype choices for the two target stereotype properties.
''' </summary>
Public Class StereotypeListSelectorConverter
    Inherits StringConverter
    Private Shared _CSV As String = ""
    Public Shared Sub setInfo(pCSV As String)
        _CSV = pCSV
    End Sub
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        ' Stereotypes are read for the current form's EA item type. If the lookup returns Nothing,
        ' the list holds only "<All>".
        Dim FormatList As ArrayList = velvivanObject.velvivanElement.getListOfElementStereotypes(eaf_Repository, eaf_FD.FormEAItemType)
        If Not FormatList Is Nothing Then
            Return New TypeConverter.StandardValuesCollection(FormatList)
        Else
            Dim TypeList(0) As String
            TypeList(0) = "<All>"
            Return New TypeConverter.StandardValuesCollection(TypeList)
        End If
    End Function 'GetStandardValues
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function 'GetStandardValuesExclusive

End Class

''' <summary>
''' Supplies the Action dropdown. Its entries depend on the form type and item type of eaf_FD.
''' </summary>
Public Class ButtonActionConverter
    Inherits StringConverter
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        'get valid button list for the form and object type
        Dim ValidButtons As ArrayList = getButtonActionList(eaf_FD.EAFormType, eaf_FD.FormEAItemType)

        If Not ValidButtons Is Nothing Then
            Return New TypeConverter.StandardValuesCollection(ValidButtons)
        Else
            Dim TypeList(1) As String
            TypeList(0) = "a"
            TypeList(1) = "b"
            Return New TypeConverter.StandardValuesCollection(TypeList)
        End If
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        ' Returning False lets the grid accept typed text that is not in the list. Such text then
        ' falls to the Case Else branch of the property filter.
        Return False
    End Function

End Class


''' <summary>
''' Event data that pairs a control ID with its properties object. Both values are set only by the
''' constructor, and the getters return them untyped.
''' </summary>
Public Class CDUpdateEventArgs
    Inherits System.EventArgs

    Public Sub New(pControlID As Integer, pControl As I_ControlProperties)
        _ControlID = pControlID
        _Control = pControl
    End Sub
    Private _ControlID As Integer
    Private _Control As I_ControlProperties

    Public Property ControlID()
        Get
            Return _ControlID
        End Get
        Set(ByVal value As Object)

        End Set
    End Property
    Public Property Control()
        Get
            Return _Control
        End Get
        Set(ByVal value As Object)

        End Set
    End Property
End Class
End Namespace
