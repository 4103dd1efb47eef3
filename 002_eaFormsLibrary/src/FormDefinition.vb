' Holds one form's definition: identity, element type, stereotypes, position and size, colors and
' font, and an ordered list of ControlDefinition entries. The copy constructor clones a definition
' under a "COPY OF " name, copying the stereotype list and each control. The two editFD overloads
' show a modal afrmFormDefinition dialog built around this instance. The shared factories fill a
' supplied definition with a default layout through addnewControl, which numbers each control and
' ties it to the form's sessionID. Failures are passed to reportException and give False or
' Nothing instead of an exception.
Imports System.Drawing
Imports System.Linq
Imports System.Xml.Linq
Imports eaFormsLibrary.Ref_ControlPresets
Imports VelriNex
Imports VelriNex.ElementDefinitions
Imports VelriNex.TypeConversions

Friend Class FormDefinition

    '
    ' default values used by createNewElementFormDefinition and createNewConnectorFormDefinition
    '
    Const myFormx As Integer = 50
    Const myFormy As Integer = 200
    Const myFormWidth As Integer = 700
    Const myFormHeight As Integer = 500
    Const myNameLabelx As Integer = 10
    Const myNameLabely As Integer = 10
    Const myNamex As Integer = 120
    Const myNamey As Integer = 10
    Const myNotesLabelx As Integer = 10
    Const myNotesLabely As Integer = 30
    Const myNotesx As Integer = 10
    Const myNotesy As Integer = 50
    Const myNotesw As Integer = 350
    Const myNotesh As Integer = 250
    ''' <summary>
    ''' Button sizes combine with the x positions below. Save spans 600 to 650 and Cancel spans 540
    ''' to 590, so both fit inside the 700-wide default form.
    ''' </summary>
    Const myButtonWidth As Integer = 50
    Const myButtonHeight As Integer = 20
    Const myDetailButtonx As Integer = 170
    Const myDetailButtony As Integer = 400
    Const myCancelButtonx As Integer = 540
    Const myCancelButtony As Integer = 400
    Const mySaveButtonx As Integer = 600
    Const mySaveButtony As Integer = 400


    '
    ' item is populated when opened from the database
    '
    Public sessionID As Integer = 0

    Friend DiagramID As Long = 0
    Friend FDVersion As Integer = 1
    Friend EAFormType As EAFFormType = EAFFormType.NotDefined

    '
    ' for each diagram, what is the form type?
    '
    Friend MDG As String = ""
    Friend ElementType As String = "NotSet"
    ''' <summary>
    ''' Stays Nothing when the Boolean overload of the constructor is used, because only the
    ''' parameterless constructor creates the list.
    ''' </summary>
    Friend Stereotypes As ArrayList

    '
    ' optional
    '
    Friend MDGStereotype As String = ""
    Friend AncestorStereoType As String = ""
    Friend useMetaTypes As Boolean = False
    Friend ValidationKey As String = ElementDefinitions.cValidationKey

    '
    ' Name, Author, Notes are all provided by the developer
    ' Tooltip is optional - but still populated by the developer
    ' so, just inherits them
    '
    Friend Name As String = "Name not specified"
    Friend GUID As String = "X"
    Friend DiagramGUID As String = "X"
    Friend Author As String = ""
    Friend Notes As String = ""
    Friend isActive As Boolean = False
    Friend Tooltip As String = ""
    Friend PreLoadScript As String
    Public Property IncludeDefaultScript() As Boolean = False

    '
    ' locations and size
    '
    Friend x As Integer = 50          ' screen x position
    Friend y As Integer = 50          ' screen y position
    ''' <summary>
    ''' Starts from the layout constants, so a new definition already has the 700 by 500 size that
    ''' the factories apply again.
    ''' </summary>
    Friend Width As Integer = myFormWidth     ' screen size
    Friend Height As Integer = myFormHeight     ' screen size

    '
    ' internal maintenance
    '
    Friend Modified As String
    Friend Version As String = "1.0"
    Friend isReadOnly As Boolean = False
    ''' <summary>
    ''' Starts as True. Nothing in this class sets it to False.
    ''' </summary>
    Friend Saved As Boolean = True

    '
    ' presentation - the background of the form
    '
    Friend Controls As New ArrayList

    '
    ' form presentation options
    '
    Friend BackColor As String = "FFFFFF"
    ''' <summary>
    ''' Colors are six-digit hex strings, as in the default "FFFFFF" background and "000000" text.
    ''' </summary>
    Friend ForeColor As String = "000000"
    Friend Font As System.Drawing.Font = eaForms_DefaultFont
    Friend BackImage As System.Drawing.Image = Nothing

    Public Sub New()
        Stereotypes = New ArrayList
    End Sub

    ''' <summary>
    ''' Leaves Stereotypes as Nothing. Every other field keeps its declared initializer.
    ''' </summary>
    Public Sub New(ByVal pDefault As Boolean)
        '
        ' do not over-ride the above presets
        '
    End Sub

    Public Sub New(ByVal pFD As FormDefinition)
        '
        ' Copy constructor
        '
        Try
            ' GUID, DiagramGUID, sessionID, DiagramID, isActive, Modified, Saved and
            ' ValidationKey are not copied and keep their defaults. The copy therefore starts
            ' inactive with GUID "X".
            MDG = pFD.MDG
            ElementType = pFD.ElementType
            Stereotypes = New ArrayList
            Dim myString As String
            If pFD.Stereotypes IsNot Nothing Then
                ' Each item is read into a String variable, so an item that cannot convert to a
                ' String raises here. The copy then keeps only the fields assigned before that
                ' point.
                For Each myString In pFD.Stereotypes
                    Stereotypes.Add(myString)
                Next
            End If
            MDGStereotype = pFD.MDGStereotype
            AncestorStereoType = pFD.AncestorStereoType
            useMetaTypes = pFD.useMetaTypes

            Name = "COPY OF " & pFD.Name
            Author = pFD.Author
            Notes = pFD.Notes
            Tooltip = pFD.Tooltip

            '
            ' locations and size
            '
            x = pFD.x
            y = pFD.y
            Width = pFD.Width
            Height = pFD.Height
            Version = pFD.Version
            isReadOnly = pFD.isReadOnly

            '
            ' background
            '
            BackColor = pFD.BackColor
            ForeColor = pFD.ForeColor
            ' Font and BackImage are reference assignments, so the copy shares the same Font and
            ' Image objects with the source.
            Font = pFD.Font
            BackImage = pFD.BackImage
            EAFormType = pFD.EAFormType
            IncludeDefaultScript = pFD.IncludeDefaultScript
            PreLoadScript = pFD.PreLoadScript

            Dim myControl As ControlDefinition
            ' Each control is rebuilt with the ControlDefinition constructor that takes a
            ' ControlDefinition, so the copy gets its own list. That list holds separate control
            ' objects.
            For Each myControl In pFD.Controls
                Controls.Add(New ControlDefinition(myControl))
            Next

        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("FormDefinion copy constructor exception", ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True once the dialog has closed, whatever the user did in it. False means only that
    ''' creating or showing the dialog threw an exception.
    ''' </summary>
    Public Function editFD(ByVal pRepository As EA.Repository, Optional ByVal Formnames As IEnumerable = Nothing) As Boolean
        Try
            Dim myafrmFormDefinition As New afrmFormDefinition(pRepository, Me, Formnames)
            myafrmFormDefinition.ShowDialog()
            myafrmFormDefinition.Dispose()
            Return True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Same flow as the overload above, but passes a FS_FormStore to the dialog instead of an
    ''' optional collection of form names.
    ''' </summary>
    Public Function editFD(ByVal pRepository As EA.Repository, ByVal pFormStore As FS_FormStore) As Boolean
        Try
            Dim myafrmFormDefinition As New afrmFormDefinition(pRepository, Me, pFormStore)
            myafrmFormDefinition.ShowDialog()
            myafrmFormDefinition.Dispose()
            Return True
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Changes the passed definition in place and returns that same object. Controls are appended,
    ''' not replaced. If any step throws, the controls added up to that point stay on
    ''' pFormDefinition and the caller gets Nothing.
    ''' </summary>
    Shared Function createNewElementFormDefinition(ByVal pFormDefinition As FormDefinition) As FormDefinition
        Try
            ' The inner Catch handles every failure in the body. The outer Catch is reached only
            ' if the reporting call in the inner Catch throws.
            Try
                pFormDefinition.x = myFormx
                pFormDefinition.y = myFormy
                pFormDefinition.Width = myFormWidth
                pFormDefinition.Height = myFormHeight

                Dim myControl As ControlDefinition
                ' Buttons get the default "middleleft" alignment from addnewControl and are then
                ' changed to "middlecenter". If addnewControl returns Nothing, this assignment
                ' throws and falls into the inner Catch.
                myControl = addnewControl("Save", "eaformsbutton", "Save", pFormDefinition, mySaveButtonx, mySaveButtony, myButtonWidth, myButtonHeight)
                myControl.TextAlign = "middlecenter"
                myControl = addnewControl("Cancel", "eaformsbutton", "Cancel", pFormDefinition, myCancelButtonx, mySaveButtony, myButtonWidth, myButtonHeight)
                myControl.TextAlign = "middlecenter"

                ' The label is 100 wide at x 10, so it ends at 110. The name textbox at x 120
                ' therefore leaves a 10-pixel gap.
                myControl = addnewControl("Element Name", "eaformslabel", "Element Name", pFormDefinition, myNameLabelx, myNameLabely, myButtonWidth * 2, myButtonHeight)
                myControl.BackColor = "FFFFFF"
                myControl = addnewControl("element.Name", "eaformstextbox", "element.Name", pFormDefinition, myNamex, myNamey, myButtonWidth * 2, myButtonHeight)

                ' The definition is stamped with the current time and made inactive. A freshly
                ' built form is not active until something else sets isActive.
                pFormDefinition.Modified = convertDateToString(Date.Now())
                pFormDefinition.isActive = False
                Return pFormDefinition

            Catch ex As Exception
                PririLia.VELVIVANLogForm.reportException("", ex.ToString)
            End Try
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Update preview form exception" & ex.ToString, "")
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Identical to createNewElementFormDefinition except that the label and textbox use "Connector
    ''' Name" and "connector.Name".
    ''' </summary>
    Shared Function createNewConnectorFormDefinition(ByVal pFormDefinition As FormDefinition) As FormDefinition
        Try
            Try
                pFormDefinition.x = myFormx
                pFormDefinition.y = myFormy
                pFormDefinition.Width = myFormWidth
                pFormDefinition.Height = myFormHeight

                Dim myControl As ControlDefinition
                myControl = addnewControl("Save", "eaformsbutton", "Save", pFormDefinition, mySaveButtonx, mySaveButtony, myButtonWidth, myButtonHeight)
                myControl.TextAlign = "middlecenter"
                myControl = addnewControl("Cancel", "eaformsbutton", "Cancel", pFormDefinition, myCancelButtonx, mySaveButtony, myButtonWidth, myButtonHeight)
                myControl.TextAlign = "middlecenter"

                myControl = addnewControl("Connector Name", "eaformslabel", "Connector Name", pFormDefinition, myNameLabelx, myNameLabely, myButtonWidth * 2, myButtonHeight)
                myControl.BackColor = "FFFFFF"
                myControl = addnewControl("connector.Name", "eaformstextbox", "connector.Name", pFormDefinition, myNamex, myNamey, myButtonWidth * 2, myButtonHeight)

                pFormDefinition.Modified = convertDateToString(Date.Now())
                pFormDefinition.isActive = False
                Return pFormDefinition

            Catch ex As Exception
                PririLia.VELVIVANLogForm.reportException("", ex.ToString)
            End Try
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Update preview form exception" & ex.ToString, "")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' ByRef is not needed for the result, because the routine only adds to the object's Controls
    ''' list and never assigns the parameter itself.
    ''' </summary>
    Private Shared Function addnewControl(ByVal pName As String, _
                                   ByVal pControlStereotype As String, _
                                   ByVal pDataSource As String, _
                                   ByRef pFormDefinition As FormDefinition, _
                                   ByVal px As Integer, _
                                   ByVal py As Integer, _
                                   ByVal pw As Integer, _
                                   ByVal ph As Integer, _
                                   Optional ByVal pAlign As String = "middleleft") As ControlDefinition
        Try

            Dim myControl As ControlDefinition
            ' The Name given to the constructor is overwritten just below. Name and Value both end
            ' up as pDataSource, so in these factories pName only reaches the constructor.
            myControl = New ControlDefinition(pControlStereotype, pName, "", "", "", px, py, pw, ph)
            myControl.Value = pDataSource
            myControl.Name = pDataSource
            myControl.TextAlign = pAlign
            ' FormID is 0 unless sessionID was set earlier, for example when the definition was
            ' loaded from the database.
            myControl.FormID = pFormDefinition.sessionID
            ' IDs follow list order, one more than the current count. On an empty form the
            ' factories give Save 1, Cancel 2, the label 3 and the textbox 4.
            myControl.ControlID = pFormDefinition.Controls.Count + 1
            pFormDefinition.Controls.Add(myControl)
            Return myControl
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("", ex.ToString)
        End Try
        Return Nothing
    End Function


End Class
