' Supplies property-grid support for eaForms designer controls: string converters that fill
' drop-down lists from the active repository, and property classes for rich text boxes and text
' boxes. Each converter asks the repository or a list helper for an ArrayList and wraps it as its
' standard values; a null list or a logged failure gives an empty drop-down rather than an error.
' The stereotype converters read a shared type filter, which must be set through their Friend
' setters before the grid opens their list. The property classes group and order their fields with
' Category and PropertyOrder attributes and attach these converters to their Datasource,
' BorderStyle and TextAlign properties. Their Datasource getters fill in a default source from the
' current form definition held by EFCP.
Imports System.ComponentModel
Imports VelriNex
Imports eaFormslibrary.reference
Imports PririLia

Namespace ControlProperties

#Region "RelatedElementConverter"

    ''' <summary>
    ''' Offers repository element types as suggestions for a string property; because the list is
    ''' not exclusive, the grid also accepts a typed value that is not in it.
    ''' </summary>
    Public Class RelatedElementTypesConverter
        Inherits StringConverter

        Public Sub New()
            MyBase.New()

        End Sub
        Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Builds the list on each request, so it follows the repository's current contents rather
        ''' than a cached copy.
        ''' </summary>
        Public Overloads Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
            Dim AL As ArrayList = Nothing
            Try
                ' The empty second argument is passed as is; any exception is logged, AL stays
                ' Nothing and the grid gets an empty list.
                AL = ReferenceTypeLists.CreateElementTypesList(eaf_Repository, "")
            Catch ex As Exception
                Call velvivanLogger.reportException("Error with Getting standard values for ReleatedElementTypesConverter " & ex.ToString, "")
            End Try
            ' A null list is turned into an empty collection so the property grid always gets a
            ' usable StandardValuesCollection.
            If AL IsNot Nothing Then
                Return New StandardValuesCollection(AL)
            Else
                Return New StandardValuesCollection(New String() {})
            End If

        End Function

        ''' <summary>
        ''' False keeps the drop-down editable, so values typed outside the list are still accepted.
        ''' </summary>
        Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return False
        End Function
    End Class
#End Region

#Region "RelatedElementStereotypesConverter"

    ''' <summary>
    ''' Offers stereotypes for one element type, chosen beforehand through setElementType.
    ''' </summary>
    Public Class RelatedElementStereotypesConverter
        Inherits StringConverter

        Public Sub New()
            MyBase.New()

        End Sub
        ''' <summary>
        ''' Shared by every instance and every property grid, so the last value set applies to all
        ''' later lists until it is set again.
        ''' </summary>
        Private Shared _ElementType As String = ""

        ''' <summary>
        ''' Must be called before the grid asks for standard values; otherwise the list is built for
        ''' whichever type was set last.
        ''' </summary>
        Friend Shared Sub setElementType(ByVal pElementType As String)
            _ElementType = pElementType
        End Sub

        Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overloads Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
            Dim AL As ArrayList = Nothing
            Try
                ' With no element type set, no lookup is made and the grid shows an empty list.
                If _ElementType <> "" Then
                    AL = getREElementStereotypes(eaf_Repository, _ElementType)
                End If
            Catch ex As Exception
                Call velvivanLogger.reportException("Error with Getting standard values for ReleatedElementTypesConverter " & ex.ToString, "")
            End Try

            If AL IsNot Nothing Then
                Return New StandardValuesCollection(AL)
            Else
                Return New StandardValuesCollection(New String() {})
            End If

        End Function

        Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return False
        End Function
    End Class
#End Region

#Region "RelatedConnectorTypeConverter"

    ''' <summary>
    ''' Offers repository connector types for a string property; the empty filter argument is passed
    ''' to getREConnectorTypes unchanged.
    ''' </summary>
    Public Class RelatedConnectorTypesConverter
        Inherits StringConverter

        Public Sub New()
            MyBase.New()

        End Sub
        Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overloads Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
            Dim AL As ArrayList = Nothing
            Try
                ' Exceptions here are logged and leave AL as Nothing, which yields an empty
                ' drop-down below.
                AL = getREConnectorTypes(eaf_Repository, "")
            Catch ex As Exception
                Call velvivanLogger.reportException("Error with Getting standard values for ReleatedConnectorTypesConverter " & ex.ToString, "")
            End Try

            If AL IsNot Nothing Then
                Return New StandardValuesCollection(AL)
            Else
                Return New StandardValuesCollection(New String() {})
            End If

        End Function

        Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return False
        End Function
    End Class

#End Region

#Region "RelatedConnectorStereotypesConverter"

    ''' <summary>
    ''' Offers stereotypes for one connector type, chosen beforehand through setConnectorType.
    ''' </summary>
    Public Class RelatedConnectorStereotypesConverter
        Inherits StringConverter

        Public Sub New()
            MyBase.New()

        End Sub
        ''' <summary>
        ''' Shared state like the element-type filter: one value serves every instance, and it
        ''' starts empty.
        ''' </summary>
        Private Shared _ConnectorType As String = ""

        Friend Shared Sub setConnectorType(ByVal pConnectorType As String)
            _ConnectorType = pConnectorType
        End Sub

        Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overloads Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
            Dim AL As ArrayList = Nothing
            Try
                ' An empty connector type skips the repository call, so the list stays empty until
                ' setConnectorType has been called.
                If _ConnectorType <> "" Then
                    AL = getREConnectorStereotypes(eaf_Repository, _ConnectorType)
                End If
            Catch ex As Exception
                Call velvivanLogger.reportException("Error with Getting standard values for ReleatedElementTypesConverter " & ex.ToString, "")
            End Try
            If AL IsNot Nothing Then
                Return New StandardValuesCollection(AL)
            Else
                Return New StandardValuesCollection(New String() {})
            End If

        End Function

        Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return False
        End Function
    End Class
#End Region

#Region "RichTextBox"

    ''' <summary>
    ''' Holds the designer settings of a rich text control; controltype always reports RichTextBox.
    ''' </summary>
    Public Class RichTextBoxProperties
        Inherits CD

        Sub New()
            MyBase.New()

        End Sub

        ''' <summary>
        ''' Copies the source's values one by one through the property setters, so the isReadOnly
        ''' setter runs its updateControl call. If any assignment throws, the exception is logged
        ''' and the properties not yet copied keep their defaults.
        ''' </summary>
        Sub New(ByVal pCD As RichTextBoxProperties)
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

                Datasource = pCD.Datasource

                DefaultText = pCD.DefaultText

                isReadOnly = pCD.isReadOnly
                Mandatory = pCD.Mandatory

            Catch Ex As Exception
                Call velvivanLogger.reportException("Control definition copy constructor exception ", Ex.ToString)
            End Try

        End Sub

        ''' <summary>
        ''' Datasource starts as the control's name and DefaultText starts empty; any exception is
        ''' logged rather than passed to the caller.
        ''' </summary>
        Sub New(ByVal pName As String, ByVal px As Integer, ByVal py As Integer, ByVal pw As Integer, ByVal ph As Integer)
            MyBase.New()
            Try
                name = pName
                x = px
                y = py
                width = pw
                height = ph

                DefaultText = ""
                Datasource = pName
            Catch Ex As Exception
                Call velvivanLogger.reportException(Ex.ToString, "")
            End Try
        End Sub

        <PropertyOrder(12)> _
        <Description("eaForms control type"), _
        [ReadOnly](True), Category("Description")>
        Public Overrides ReadOnly Property controltype() As ControlProperties.ControlTypes
            Get
                Return ControlTypes.RichTextBox
            End Get
        End Property

        ''' <summary>
        ''' The setter calls updateControl so a change is applied to the control straight away.
        ''' </summary>
        Private _isReadOnly As Boolean = False
        <PropertyOrder(48)> _
        <Description("set control as Read only"), _
        Category("Attributes")>
        Public Property isReadOnly() As Boolean
            Get
                Return _isReadOnly
            End Get
            Set(ByVal value As Boolean)
                _isReadOnly = value

                Call updateControl()
            End Set
        End Property

        ''' <summary>
        ''' Setting this only stores the flag; unlike isReadOnly and BorderStyle, no updateControl
        ''' call is made.
        ''' </summary>
        Private _Mandatory As Boolean = False
        <PropertyOrder(50)> _
        <Category("Attributes"), _
        Description("Indicates that a warning is presented to the user should they try to save the form without entering data into the relevant control")> _
        Public Property Mandatory() As Boolean
            Get
                Return _Mandatory
            End Get
            Set(ByVal value As Boolean)
                _Mandatory = value

            End Set
        End Property

        ''' <summary>
        ''' Backing value for Datasource; empty means no source has been chosen yet.
        ''' </summary>
        Private _Value As String = ""
        <PropertyOrder(62)> _
        <Category("Data")> _
        <TypeConverter(GetType(RichTextBoxSourcesConverter)), _
        Description("Data source")> _
        Public Property Datasource() As String
            Get
                ' When no source is set, a default is picked from the current form type and
                ' written back into _Value, so it sticks after the first read. Example: a
                ' connector form with _Value "" skips this line and the next sets
                ' "connector.Notes"; with no form definition _Value stays "".
                _Value = If(_Value = "" AndAlso EFCP.eaf_FD IsNot Nothing AndAlso EFCP.eaf_FD.EAFormType = velvivanObject.velvivanObjectType.element, "element.Notes", _Value)
                _Value = If(_Value = "" AndAlso EFCP.eaf_FD IsNot Nothing AndAlso EFCP.eaf_FD.EAFormType = velvivanObject.velvivanObjectType.connector, "connector.Notes", _Value)
                Return _Value
            End Get
            Set(ByVal value As String)

                _Value = value

            End Set
        End Property

        Private _DefaultText As String = ""
        <PropertyOrder(66)> _
        <Description("Default Text"), _
        Category("Data")> _
        <Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", _
        "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> _
        Public Property DefaultText() As String
            Get
                Return _DefaultText
            End Get
            Set(ByVal value As String)
                _DefaultText = value

            End Set
        End Property

        ''' <summary>
        ''' Defaults to "FixedSingle"; the converter limits the choices, and the setter calls
        ''' updateControl to apply the change.
        ''' </summary>
        Private _BorderStyle As String = "FixedSingle"
        <PropertyOrder(36)> _
        <TypeConverter(GetType(BorderStyleConverter)), _
        Category("Presentation"), _
        Description("Border style")> _
        Public Property BorderStyle() As String
            Get
                Return _BorderStyle
            End Get
            Set(ByVal value As String)
                _BorderStyle = value
                Call updateControl()
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Lists the rich-text content sources for a Datasource drop-down, and only does so while a
    ''' repository is open.
    ''' </summary>
    Public Class RichTextBoxSourcesConverter
        Inherits StringConverter

        Public Sub New()
            MyBase.New()

        End Sub
        Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function



        ''' <summary>
        ''' Unlike the related-element converters, this has no Try block, so an exception from the
        ''' source helper reaches the caller.
        ''' </summary>
        Public Overloads Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
            Dim AL As ArrayList = Nothing
            If eaf_Repository IsNot Nothing Then
                AL = getRichTextBoxContentSourcesForEAItemProperties()
            End If
            If AL IsNot Nothing Then
                Return New StandardValuesCollection(AL)
            Else
                Return New StandardValuesCollection(New String() {})

            End If

        End Function

        Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return False
        End Function
    End Class

#End Region

#Region "TextBox"

    ''' <summary>
    ''' Holds the designer settings of a text box control, including the package-link source that
    ''' opens a package picker.
    ''' </summary>
    Public Class TextBoxProperties

        Inherits CD

        ''' <summary>
        ''' Form type used by the Datasource setter; the setter recomputes it from the current form
        ''' definition each time it runs.
        ''' </summary>
        Private FormType As VelriNex.velvivanObject.velvivanObjectType

        ''' <summary>
        ''' Parameterless constructor that sets a fixed 100,100 position, a 50 by 50 size, and coral
        ''' and blue colours.
        ''' </summary>
        Sub New()
            MyBase.New()

            Me.x = 100
            Me.y = 100
            Me.width = 50
            Me.height = 50
            Me.BackColor = System.Drawing.Color.Coral
            Me.ForeColor = System.Drawing.Color.Blue
        End Sub

        ''' <summary>
        ''' Copies every listed property through its setter, including ControlID. Since Datasource
        ''' is assigned after name and DefaultValue, copying the source value "Linked package
        ''' status" on an element form runs the package picker again, and that can overwrite name,
        ''' DefaultValue and isReadOnly.
        ''' </summary>
        Sub New(ByVal pCD As TextBoxProperties)
            MyBase.New()

            Try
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

                Datasource = pCD.Datasource

                DefaultValue = pCD.DefaultValue
                TextAlign = pCD.TextAlign

                isReadOnly = pCD.isReadOnly
                Mandatory = pCD.Mandatory

            Catch Ex As Exception
                Call velvivanLogger.reportException("Control definition copy constructor exception ", Ex.ToString)
            End Try

        End Sub

        ''' <summary>
        ''' Creates a text box at the given bounds, with Datasource set to the control's name and
        ''' preset border, anchor, enabled state, default value and colours.
        ''' </summary>
        Sub New(ByVal pFormType As VelriNex.velvivanObject.velvivanObjectType, ByVal pName As String, ByVal px As Integer, ByVal py As Integer, ByVal pw As Integer, ByVal ph As Integer)
            MyBase.New()

            name = pName
            x = px
            y = py
            width = pw
            height = ph

            BorderStyle = "FixedSingle"
            DefaultValue = "Set default value"
            Anchor = "RL"
            Datasource = pName
            Enabled = True
            ' Assigned after Datasource, whose setter has already set FormType from the current
            ' form definition, so the passed form type is the one that remains.
            FormType = pFormType
            BackColor = System.Drawing.Color.Coral
            ForeColor = System.Drawing.Color.Blue

        End Sub

        <Description("eaForms control type"), _
        PropertyOrder(12), _
        [ReadOnly](True), Category("Description")>
        Public Overrides ReadOnly Property controltype() As ControlProperties.ControlTypes
            Get
                Return ControlTypes.TextBox
            End Get
        End Property

        Private _BorderStyle As String = "FixedSingle"
        <Category("Presentation"), _
        Description("Border style"), _
        PropertyOrder(36)> _
        <TypeConverter(GetType(BorderStyleConverter))> _
        Public Property BorderStyle() As String
            Get
                Return _BorderStyle
            End Get
            Set(ByVal value As String)
                _BorderStyle = value
                Call updateControl()
            End Set
        End Property

        Private _isReadOnly As Boolean = False
        <Description("set control as Read only"), _
        PropertyOrder(48), _
        Category("Attributes")> _
        Public Property isReadOnly() As Boolean
            Get
                Return _isReadOnly
            End Get
            Set(ByVal value As Boolean)
                _isReadOnly = value
                Call updateControl()
            End Set
        End Property

        ''' <summary>
        ''' Defaults to "Centre"; the choices come from TextHorizontalAlignConverter, and each
        ''' change calls updateControl.
        ''' </summary>
        Private _TextHorizontalAlign As String = "Centre"
        <Category("Presentation"), _
        PropertyOrder(34), _
        Description("Text align")> _
        <TypeConverter(GetType(TextHorizontalAlignConverter))> _
        Public Property TextAlign() As String
            Get
                Return _TextHorizontalAlign
            End Get
            Set(ByVal value As String)
                _TextHorizontalAlign = value
                Call updateControl()
            End Set
        End Property


        Private _Mandatory As Boolean = False
        <Description("Indicates that a warning is presented to the user should they try to save the form without entering data into the relevant control"), _
        Category("Attributes"), _
        PropertyOrder(50)> _
        Public Property Mandatory() As Boolean
            Get
                Return _Mandatory
            End Get
            Set(ByVal value As Boolean)
                _Mandatory = value

            End Set
        End Property

        ''' <summary>
        ''' Backing value for Datasource; empty means no source has been chosen yet.
        ''' </summary>
        Private _Value As String = ""
        <Category("Data"), _
        PropertyOrder(62), _
        Description("Data source")> _
        <TypeConverter(GetType(TextBoxSourcesConverter))> _
        Public Property Datasource() As String
            Get
                ' Same lazy default as the rich text box but using Name fields: an element form
                ' gives "element.Name", a connector form "connector.Name", and with no form
                ' definition the value stays "".
                _Value = If(_Value = "" AndAlso EFCP.eaf_FD IsNot Nothing AndAlso EFCP.eaf_FD.EAFormType = velvivanObject.velvivanObjectType.element, "element.Name", _Value)
                _Value = If(_Value = "" AndAlso EFCP.eaf_FD IsNot Nothing AndAlso EFCP.eaf_FD.EAFormType = velvivanObject.velvivanObjectType.connector, "connector.Name", _Value)
                Return _Value
            End Get
            Set(ByVal value As String)
                ' With no form definition loaded, the setter treats the form as an element form.
                FormType = If(EFCP.eaf_FD IsNot Nothing, EFCP.eaf_FD.EAFormType, velvivanObject.velvivanObjectType.element)

                ' On element forms the value "Linked package status" is not stored directly:
                ' getTargetGUID asks for a package and stores the value only if one is picked. A
                ' failed picker call is logged as an application error.
                If FormType = velvivanObject.velvivanObjectType.element AndAlso value = "Linked package status" Then
                    If getTargetGUID() = False Then
                        Call velvivanLogger.reportApplicationError("getTargetGUID failed", "")
                    End If
                Else

                    _Value = value

                End If
            End Set
        End Property

        ''' <summary>
        ''' Asks the user to pick a package and, if one is chosen, sets the control to show that
        ''' package's status. It returns False when there is no repository or an exception occurs,
        ''' and True otherwise, even when the user cancels and nothing changes.
        ''' </summary>
        Private Function getTargetGUID() As Boolean
            Try
                If eaf_Repository Is Nothing Then
                    Return False
                End If

                Dim targetPackageID As Integer

                ' A result of 0 is treated as no valid package being selected.
                targetPackageID = eaf_Repository.InvokeConstructPicker("IncludedTypes=Package")
                If targetPackageID = 0 Then

                    ' While the result stays 0, a Yes answer reopens the picker and a No answer
                    ' ends the loop; the loop exits as soon as a positive ID comes back.
                    While targetPackageID = 0 And eafMsgBox.say("Please select a valid package - you cannot select a root node - do you want to try again", MsgBoxStyle.YesNo, vbExclamation, "Select Package", 0) = MsgBoxResult.Yes
                        targetPackageID = eaf_Repository.InvokeConstructPicker("IncludedTypes=Package")
                        If targetPackageID > 0 Then
                            Exit While
                        End If
                    End While
                End If

                ' Only a non-zero pick changes the control: the source becomes the package link,
                ' the name and default value come from the picked item, and the control is made
                ' read-only.
                If targetPackageID <> 0 Then
                    _Value = "Linked package status"
                    ' The picked ID is looked up with GetElementByID, and its ElementGUID becomes
                    ' the default value that identifies the linked package.
                    Dim targetElement As EA.Element = eaf_Repository.GetElementByID(targetPackageID)
                    name = targetElement.Name
                    DefaultValue = targetElement.ElementGUID
                    isReadOnly = True

                End If
                ' Also reached when the user gives up, in which case all properties keep their
                ' earlier values.
                Return True
            Catch ex As Exception
                Call velvivanLogger.reportApplicationError(ex.ToString, "")
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Default value for the text box; the grid edits it with the multiline string editor, and
        ''' the setter only stores it.
        ''' </summary>
        Private _DefaultValue As String = ""
        <Description("Default state"), _
        Category("Data"), _
        PropertyOrder(66), _
        Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", _
        "System.Drawing.Design.UITypeEditor, System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> _
        Public Property DefaultValue() As String
            Get
                Return _DefaultValue
            End Get
            Set(ByVal value As String)
                _DefaultValue = value

            End Set
        End Property

    End Class

    ''' <summary>
    ''' Lists the full set of item-property content sources for a text box Datasource drop-down,
    ''' while a repository is open.
    ''' </summary>
    Public Class TextBoxSourcesConverter
        Inherits StringConverter

        Public Sub New()
            MyBase.New()

        End Sub
        Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function



        ''' <summary>
        ''' With no repository open, no list is requested and the grid gets an empty collection;
        ''' exceptions from the helper are not caught here.
        ''' </summary>
        Public Overloads Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
            Dim AL As ArrayList = Nothing
            If eaf_Repository IsNot Nothing Then
                AL = getFullContentSourcesForEAItemProperties()
            End If
            If AL IsNot Nothing Then
                Return New StandardValuesCollection(AL)
            Else
                Return New StandardValuesCollection(New String() {})

            End If

        End Function

        ''' <summary>
        ''' False keeps the list a suggestion, so a source name can still be typed directly.
        ''' </summary>
        Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return False
        End Function
    End Class

#End Region

End Namespace
