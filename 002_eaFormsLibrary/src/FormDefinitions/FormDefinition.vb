' Describes one form: which modelling items it applies to, its window geometry and colours, and
' the list of control descriptions placed on it. A definition is filled in field by field, copied
' from another through the copy constructor, or seeded by createBasicElementForm or
' createBasicConnectorForm. Each of those two adds Save and Cancel buttons plus a name label and
' text box. The seeding methods add controls through AddControlToFD, which numbers each one by its
' place in Controls starting at 1. Errors are logged through velvivanLogger rather than passed to
' the caller.
Imports VelriNex.velvivanObject
Imports VelriNex.util
Imports eaFormslibrary.reference
Imports eaFormslibrary.ControlProperties
Imports PririLia

Namespace FormDefinitions
Public Class FormDefinition



    ''' <summary>
    ''' Layout constants in pixels for the starter forms. Cancel spans x 540 to 590 and Save spans
    ''' 600 to 650, both at y 400, inside the default 700 by 500 form.
    ''' </summary>
    Private Const myFormx As Integer = 50
    Private Const myFormy As Integer = 200
    Private Const myFormWidth As Integer = 700
    Private Const myFormHeight As Integer = 500
    Private Const myNameLabelx As Integer = 10
    Private Const myNameLabely As Integer = 10
    Private Const myNamex As Integer = 120
    Private Const myNamey As Integer = 10
    Private Const myNotesLabelx As Integer = 10
    Private Const myNotesLabely As Integer = 30
    Private Const myNotesx As Integer = 10
    Private Const myNotesy As Integer = 50
    Private Const myNotesw As Integer = 350
    Private Const myNotesh As Integer = 250
    Private Const myButtonWidth As Integer = 50
    Private Const myButtonHeight As Integer = 20
    Private Const myDetailButtonx As Integer = 170
    Private Const myDetailButtony As Integer = 400
    Private Const myCancelButtonx As Integer = 540
    Private Const myCancelButtony As Integer = 400
    Private Const mySaveButtonx As Integer = 600
    Private Const mySaveButtony As Integer = 400

    Public sessionID As Integer = 0
    Friend FDVersion As String = "1.5"
    ''' <summary>
    ''' Starts as notSet. createBasicConnectorForm passes this value to its name text box, so set it
    ''' before calling that method.
    ''' </summary>
    Public EAFormType As velvivanObjectType = velvivanObjectType.notSet
    Public MDG As String = ""
    Public FormEAItemType As String = "NotSet"
    ''' <summary>
    ''' Holds stereotype names; the copy constructor reads each entry as a String. Only the
    ''' parameterless and copy constructors create the list.
    ''' </summary>
    Public Stereotypes As ArrayList
    Public MDGStereotype As String = ""
    Public AncestorStereoType As String = ""
    Public useMetaTypes As Boolean = False


    Public Name As String = "Name not specified"
    Friend Author As String = ""
    Public Notes As String = ""
    Public isActive As Boolean = False
    Public Tooltip As String = ""
    Public PreLoadScript As String
    Public Property IncludeDefaultScript As Boolean = False
    Public x As Integer = 50
    Public y As Integer = 50
    Private _width As Integer = myFormWidth
    Private _height As Integer = myFormHeight
    Public Property width() As Integer
        Get
            Return _width
        End Get
        Set(value As Integer)
            _width = value
        End Set
    End Property
    Public Property Height() As Integer
        Get
            Return _height
        End Get
        Set(value As Integer)
            _height = value
        End Set
    End Property

    ''' <summary>
    ''' Text timestamp set from the current time by the starter-form methods.
    ''' </summary>
    Public Modified As String
    Friend isReadOnly As Boolean = False
    Public Saved As Boolean = True
    'any default values for the form
    Public Controls As New List(Of I_ControlProperties)
    ''' <summary>
    ''' Colours and font come from the shared presets at construction. BackImage is Nothing until
    ''' assigned.
    ''' </summary>
    Public BackColor As System.Drawing.Color = reference.ReferenceControlPresets.eaForms_DefaultFormBackColor
    Public ForeColor As System.Drawing.Color = reference.ReferenceControlPresets.eaForms_DefaultFormForeColor
    Public Font As System.Drawing.Font = reference.ReferenceControlPresets.eaForms_DefaultFont
    Public BackImage As System.Drawing.Image = Nothing


    Public Sub New()
        Stereotypes = New ArrayList
    End Sub
    ''' <summary>
    ''' Leaves Stereotypes as Nothing, unlike the parameterless constructor, so any code iterating
    ''' it, the copy constructor included, needs it assigned first.
    ''' </summary>
    Public Sub New(ByVal pDefault As Boolean)
    End Sub
    ''' <summary>
    ''' Builds a new definition from pFD and rebuilds the stereotype list and each control. Font and
    ''' BackImage are reference types, so they are shared with the source. sessionID, isActive,
    ''' Modified and Saved keep their initial values.
    ''' </summary>
    Public Sub New(ByVal pFD As FormDefinition)
        Try
            Me.MDG = pFD.MDG
            Me.FormEAItemType = pFD.FormEAItemType
            Me.Stereotypes = New ArrayList
            ' If pFD.Stereotypes is Nothing, this loop throws and the catch logs it. Every field
            ' assigned after this point then keeps its default, and Controls stays empty.
            For Each stereo As String In pFD.Stereotypes
                Me.Stereotypes.Add(stereo)
            Next
            Me.MDGStereotype = pFD.MDGStereotype
            Me.AncestorStereoType = pFD.AncestorStereoType
            Me.useMetaTypes = pFD.useMetaTypes

            ' e.g. a source named Task yields COPY OF Task.
            Me.Name = "COPY OF " & pFD.Name
            Me.Author = pFD.Author
            Me.Notes = pFD.Notes
            Me.Tooltip = pFD.Tooltip
            Me.x = pFD.x
            Me.y = pFD.y
            Me.width = pFD.width
            Me.Height = pFD.Height

            Me.FDVersion = pFD.FDVersion
            Me.isReadOnly = pFD.isReadOnly

            Me.BackColor = pFD.BackColor
            Me.ForeColor = pFD.ForeColor
            Me.Font = pFD.Font
            Me.BackImage = pFD.BackImage

            Me.EAFormType = pFD.EAFormType
            Me.IncludeDefaultScript = pFD.IncludeDefaultScript
            Me.PreLoadScript = pFD.PreLoadScript

            'copy each control through the copy constructor of its ControlProperties type
            For Each control As I_ControlProperties In pFD.Controls
                ' Dispatch is on controltype rather than the runtime class. Each code must match
                ' the class it is cast to; otherwise DirectCast throws and the controls after it
                ' are not copied.
                Select Case control.controltype
                    Case ControlProperties.ControlProperties.ControlTypes.Button
                        Me.Controls.Add(New ButtonProperties(DirectCast(control, ButtonProperties)))
                    Case ControlProperties.ControlProperties.ControlTypes.CheckBox
                        Me.Controls.Add(New CheckBoxProperties(DirectCast(control, CheckBoxProperties)))
                    Case ControlProperties.ControlProperties.ControlTypes.ComboBox
                        Me.Controls.Add(New ComboBoxProperties(DirectCast(control, ComboBoxProperties)))
                    Case ControlProperties.ControlProperties.ControlTypes.DataGridView
                        Me.Controls.Add(New DataGridViewProperties(DirectCast(control, DataGridViewProperties)))
                    Case ControlProperties.ControlProperties.ControlTypes.Label
                        Me.Controls.Add(New LabelProperties(DirectCast(control, LabelProperties)))
                    Case ControlProperties.ControlProperties.ControlTypes.LinkLabel
                        Me.Controls.Add(New LinkLabelProperties(DirectCast(control, LinkLabelProperties)))
                    Case ControlProperties.ControlProperties.ControlTypes.ListView
                        Me.Controls.Add(New ListViewProperties(DirectCast(control, ListViewProperties)))
                    Case ControlProperties.ControlProperties.ControlTypes.RelatedElement
                        Me.Controls.Add(New RelatedElementProperties(DirectCast(control, RelatedElementProperties)))
                    Case ControlProperties.ControlProperties.ControlTypes.RichTextBox
                        Me.Controls.Add(New RichTextBoxProperties(DirectCast(control, RichTextBoxProperties)))
                    Case ControlProperties.ControlProperties.ControlTypes.TextBox
                        Me.Controls.Add(New TextBoxProperties(DirectCast(control, TextBoxProperties)))
                    ' Base and any unlisted code are logged and left out, so the copy can hold
                    ' fewer controls than the source.
                    Case Else
                        velvivanLogger.DebugWrite("Form definition copy constructor unsupported control - " & control.controltype.ToString)
                End Select
            Next

        Catch ex As Exception
            velvivanLogger.reportException("FormDefinion copy constructor exception", ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Assigns the next ID before adding. With two controls present, the new one gets ControlID 3
    ''' and the function returns 4, which is the count after adding plus one. If an exception occurs
    ''' it returns 0.
    ''' </summary>
    Public Function AddControlToFD(ByVal pControl As I_ControlProperties) As Integer
        Dim result As Integer = 0
        Try
            pControl.ControlID = Controls.Count + 1
            Controls.Add(pControl)
            result = Controls.Count + 1
        Catch ex As Exception
            velvivanLogger.reportException("", ex.ToString)
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Adds four controls to this instance and returns it. On an empty definition, Save gets ID 1,
    ''' Cancel 2, the label 3 and the text box 4; if controls already exist, these are appended and
    ''' IDs continue from the current count. If any step throws, it returns Nothing, and the
    ''' controls added so far remain.
    ''' </summary>
    Public Function createBasicElementForm() As FormDefinition
        Try
            Try
                Dim btnSave As New ButtonProperties("Save", mySaveButtonx, 400, 50, myButtonHeight)
                btnSave.Action = "Save"
                AddControlToFD(btnSave)

                Dim btnCancel As New ButtonProperties("Cancel", myCancelButtonx, 400, 50, myButtonHeight)
                btnCancel.Action = "Cancel"
                AddControlToFD(btnCancel)

                Dim elementnamelabel As New LabelProperties("Element name", 10, 10, 100, myButtonHeight)
                elementnamelabel.DisplayText = "Element name"
                elementnamelabel.BackColor = reference.ReferenceControlPresets.eaForms_DefaultFormBackColor
                AddControlToFD(elementnamelabel)

                ' Binds the text box to element.Name through Datasource. Its object type is passed
                ' as a fixed code rather than taken from EAFormType.
                Dim elementName As New TextBoxProperties(CType(1, velvivanObjectType), "element.Name", myNamex, 10, 150, myButtonHeight)
                elementName.Datasource = "element.Name"
                AddControlToFD(elementName)

                ' Stamps the time of creation and leaves the form inactive.
                Modified = TimeConversion.convertDateToString(Date.Now)
                isActive = False
                Return Me
            Catch ex As Exception
                velvivanLogger.reportException("", ex.ToString)
                Return Nothing
            End Try
        Catch ex As Exception
            velvivanLogger.reportException("Update preview form exception" & ex.ToString, "")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same layout and numbering as createBasicElementForm, but labelled and bound for a connector
    ''' name. Its text box takes its object type from EAFormType.
    ''' </summary>
    Public Function createBasicConnectorForm() As FormDefinition
        Try
            Try
                Dim btnSave As New ButtonProperties("Save", mySaveButtonx, 400, 50, myButtonHeight)
                btnSave.Action = "Save"
                AddControlToFD(btnSave)

                Dim btnCancel As New ButtonProperties("Cancel", myCancelButtonx, 400, 50, myButtonHeight)
                btnCancel.Action = "Cancel"
                AddControlToFD(btnCancel)

                Dim connectorNamelabel As New LabelProperties("Connector Name", 10, 10, 100, myButtonHeight)
                connectorNamelabel.DisplayText = "Connector Name"
                connectorNamelabel.BackColor = reference.ReferenceControlPresets.eaForms_DefaultFormBackColor
                AddControlToFD(connectorNamelabel)

                Dim connectorName As New TextBoxProperties(Me.EAFormType, "connector.Name", myNamex, 10, 150, myButtonHeight)
                connectorName.Datasource = "connector.Name"
                AddControlToFD(connectorName)

                Modified = TimeConversion.convertDateToString(Date.Now)
                isActive = False
                Return Me
            Catch ex As Exception
                velvivanLogger.reportException("", ex.ToString)
                Return Nothing
            End Try
        Catch ex As Exception
            velvivanLogger.reportException("Update preview form exception" & ex.ToString, "")
            Return Nothing
        End Try
    End Function

End Class


End Namespace
