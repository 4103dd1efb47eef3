' Collects rich text in a dialog and, on OK, adds it as a Note element under the given EA element,
' links the two with a NoteLink connector and places the note on the current diagram next to the
' element's shape. Each constructor stores the repository, the target, and the offsets and size
' that btOK_Click later uses for placement. The note is only added when the element has a shape on
' the diagram open in the repository. When only a package is given, the OK handler adds nothing
' and ends with Cancel.
Imports EA
Imports PririLia.VELVIVANLogForm

Public Class frmAddNote
    Dim myElement As EA.Element = Nothing
    Dim myPackage As EA.Package = Nothing
    Dim myRepository As EA.Repository = Nothing
    ''' <summary>
    ''' Horizontal gap between the parent's right edge and the new note.
    ''' </summary>
    Dim xinc As Integer = 10
    ''' <summary>
    ''' Vertical gap below the parent's top edge.
    ''' </summary>
    Dim yinc As Integer = 10
    Dim frmWidth As Integer = 200
    Dim frmHeight As Integer = 100

    Public Sub New(ByVal myLocalFormGeneratorRepository As EA.Repository, ByVal pElement As EA.Element, ByVal pXinc As Integer, ByVal pYinc As Integer, ByVal pWidth As Integer, ByVal pHeight As Integer)
        Try
            InitializeComponent()
            myRepository = myLocalFormGeneratorRepository
            myElement = pElement
            xinc = pXinc
            frmWidth = pWidth
            frmHeight = pHeight
            yinc = pYinc
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' The last element, diagram and diagram object arguments are accepted but not stored.
    ''' </summary>
    Public Sub New(ByVal myLocalFormGeneratorRepository As EA.Repository, ByVal pPackage As EA.Package, ByVal pXinc As Integer, ByVal pYinc As Integer, ByVal pWidth As Integer, ByVal pHeight As Integer, ByVal pLastElement As EA.Element, ByVal pLastDiagram As EA.Diagram, ByVal pLastDiagramObject As EA.DiagramObject)
        Try
            InitializeComponent()
            myRepository = myLocalFormGeneratorRepository
            myPackage = pPackage
            xinc = pXinc
            yinc = pYinc
            frmWidth = pWidth
            frmHeight = pHeight
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Try
            Dim parentDiagramObject As DiagramObject = Nothing

            ' Both targets missing means the form was built with no usable target.
            If (myElement Is Nothing) And (myPackage Is Nothing) Then
                info("Unable to add to non-exisitant element/package", Nothing, "")
                Me.Close()
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Exit Sub
            End If

            If myElement IsNot Nothing Then
                ' The parent is saved before children are added to it, and a failed save aborts
                ' the dialog.
                If Not myElement.Update Then
                    reportAppError("Unable to update my element", "")
                    Me.DialogResult = Windows.Forms.DialogResult.Abort
                    Me.Close()
                    Exit Sub
                End If

                If (myElement IsNot Nothing) Then
                    Dim doAddition As Boolean = False

                    Dim ChildElemNew As EA.Element
                    Dim ChildConn As EA.Connector

                    Dim myName As String
                    ' Only the currently open diagram is searched for the parent's shape.
                    Dim myCurrDiagram = myRepository.GetCurrentDiagram
                    If myCurrDiagram IsNot Nothing Then
                        For Each dObject As EA.DiagramObject In myCurrDiagram.DiagramObjects
                            ' The first diagram object showing the element is taken as the anchor
                            ' for placement.
                            If dObject.ElementID = myElement.ElementID Then
                                parentDiagramObject = dObject
                                doAddition = True
                                Exit For
                            End If
                        Next
                    End If

                    If doAddition Then
                        myName = "Note for " & myElement.Name
                        ChildElemNew = myElement.Elements.AddNew(myName, "Note")
                        ' Converts the editor's RTF into EA's stored notes format before it is
                        ' saved.
                        ChildElemNew.Notes = myRepository.GetFieldFromFormat("RTF", Me.eRTBNote.myRTF)
                        If Not ChildElemNew.Update() Then
                            reportAppError("Unable to update note element - Error:" + ChildElemNew.GetLastError, "")
                            Me.DialogResult = Windows.Forms.DialogResult.Abort
                            Me.Close()
                            Exit Sub
                        End If
                        myElement.Elements.Refresh() 'Must refresh elements collection before use
                        ' The connector is created on the parent, so the parent is the client end
                        ' and the new note becomes the supplier.
                        ChildConn = myElement.Connectors.AddNew("notelink", "NoteLink")
                        ChildConn.SupplierID = ChildElemNew.ElementID
                        ChildConn.Update()
                        myElement.Connectors.Refresh()
                        ChildElemNew.Connectors.Refresh()
                        'Try to add new Connection to parent diagram 
                        'X Position
                        Dim lastDiagramObjectR As Integer = parentDiagramObject.right
                        Dim lastDiagramObjectT As Integer = parentDiagramObject.top
                        Dim pObject As EA.DiagramObject = Nothing

                        Dim location As String
                        ' These initial bounds are overwritten by the explicit edges set just
                        ' below.
                        location = "l=200;r=300;t=-20;b=-40"
                        pObject = myCurrDiagram.DiagramObjects.AddNew(location, "")
                        pObject.ElementID = ChildElemNew.ElementID
                        ' With parent right 300, top -50, xinc 10, yinc 10, width 200 and height
                        ' 100, the note gets left 310, right 510, top -60 and bottom -160, so it
                        ' sits to the right of and below the parent.
                        pObject.left = lastDiagramObjectR + xinc
                        pObject.right = lastDiagramObjectR + xinc + frmWidth
                        pObject.top = lastDiagramObjectT - yinc
                        pObject.bottom = lastDiagramObjectT - yinc - frmHeight
                        pObject.Sequence = 1
                        ' A failed placement only informs the user; the note and connector already
                        ' exist in the model.
                        If Not pObject.Update() Then
                            Dim myLastEAError As String
                            myLastEAError = pObject.GetLastError
                            info("Issue with adding note object to diagram - Error:" + myLastEAError, Nothing, "")
                        End If
                        ' Reloading shows the new shape in the open diagram before the dialog
                        ' returns OK.
                        myRepository.ReloadDiagram(myCurrDiagram.DiagramID)
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Me.Close()
                        Exit Sub
                    Else
                        ' The element has no shape on the current diagram, so nothing is created
                        ' and the dialog falls through to Cancel.
                        info("Unable to add a note to element " & myElement.Name, Nothing, "")
                    End If
                Else
                    Me.Close()
                    info("Unable to add note", Nothing, "")
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
        ' Reached when no note was added or an exception was caught.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        Catch ex As Exception
            reportException(ex.ToString, "")
        End Try
        ' Reached only if closing the form threw.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
