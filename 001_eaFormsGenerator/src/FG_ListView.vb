Imports eaFormsLibrary
Imports PririLia

Public Class ColumnSettings
    Public Property Names() As String()
    Public Property Widths() As Integer()
    ''' <summary>
    ''' Constructor for Column Settings - an array of strings and integers
    ''' </summary>
    ''' <param name="pColumnNames">The array of column names</param>
    ''' <param name="pColumnWidths">The array of Column widths</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal pColumnNames() As String, ByVal pColumnWidths() As Integer)
        Names = pColumnNames
        Widths = pColumnWidths
    End Sub
End Class

''' <summary>
''' Extends the listview class to enable the sort to work correctly
''' </summary>
''' <remarks></remarks>
Friend Class FG_ListView
    Inherits ListView
    Property myComboListSource As String = ""
    Friend myCD As ControlDefinition
    Property myName As String
    Friend Const IDIdx As Integer = 0 'Index of ID column in list view.
    Friend Const TypeIdx As Integer = 1 'Index of Stereotype column in list view.
    Friend Const NameIdx As Integer = 2 'Index of Name column in list view.
    Friend ColumnSettings As ColumnSettings
    Friend myPanel As FG_Panel = Nothing
    Private sortColumn As Integer = -1
    Private initialised As Boolean = False

    Friend Sub dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Instantiates a new listview object for use in flatview forms generated in the eaFormsGenrator.
    ''' Fomrats the listview and adds event handler for listviewsort
    ''' </summary>
    ''' <remarks>The listview has first column for ID and second column for type</remarks>
    Friend Sub New()

    End Sub
    Friend Sub New(ByRef pPanel As FG_Panel, ByVal pCD As ControlDefinition, pToolTip As ToolTip)
        Dim lwidth As Integer
        Dim lHeight As Integer
        myPanel = pPanel
        myName = Me.Name
        Name = myName
        myComboListSource = pCD.ComboListSource
        myCD = pCD
        Try
            setStandard(Me, pCD)
            Me.FullRowSelect = True
            BorderStyle = getBorderStyleInControl(pCD.BorderStyle)

            ' Height is at least 100 pixels and width at least 150 pixels, whatever the definition
            ' says.
            lHeight = pCD.height
            If lHeight < 100 Then lHeight = 100
            lwidth = pCD.width
            If lwidth < 150 Then lwidth = 150

            Size = New Size(lwidth, lHeight)


            ' These are process-wide events, and every live list view holds its own pair of
            ' handlers until it is disposed, so one exception is logged once per instance.
            Dim myHandler As AppDomain
            myHandler = AppDomain.CurrentDomain
            AddHandler myHandler.UnhandledException, _
            AddressOf MYExnHandler
            AddHandler Application.ThreadException, AddressOf MYThreadHandler

            AddHandler ColumnClick, AddressOf listViewsort
            AddHandler MouseUp, AddressOf lv_MouseUp
            AddHandler Resize, AddressOf lv_Resize
            AddHandler Disposed, AddressOf lv_Disposed
            If Not pToolTip Is Nothing Then pToolTip.SetToolTip(Me, myCD.ToolTip)

        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub


    Private Sub MYExnHandler(ByVal sender As System.Object, _
                             ByVal e As System.UnhandledExceptionEventArgs)
        Dim myError As Exception = e.ExceptionObject
        VELVIVANLogForm.info("UNHANDLED EXCEPTION " & myError.StackTrace, VELVIVANLogForm.VELVIVANLogLevel.none, "")
    End Sub

    Private Sub MYThreadHandler(ByVal sender As System.Object, _
                             ByVal e As System.Threading.ThreadExceptionEventArgs)
        VELVIVANLogForm.info("THREAD EXCEPTUON ---!!!" & e.Exception.StackTrace, VELVIVANLogForm.VELVIVANLogLevel.none, "")
    End Sub

    ''' <summary>
    ''' Sorts the listview content according to column clicked or reverses sort
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>

    Private Sub listViewsort(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        Try
            ' A new column always starts ascending, and clicking the same column again toggles the
            ' order. sortColumn starts at -1, so the first click always counts as a new column.
            If e.Column <> sortColumn Then
                sortColumn = e.Column
                Me.Sorting = SortOrder.Ascending
            Else
                Me.Sorting = If(Me.Sorting = System.Windows.Forms.SortOrder.Ascending, System.Windows.Forms.SortOrder.Descending, System.Windows.Forms.SortOrder.Ascending)
            End If
            Me.Sort()
            Me.ListViewItemSorter = New ListViewItemComparer(e.Column, Me.Sorting)
        Catch ex As Exception
            VELVIVANLogForm.reportException(" FG_ListViewHandler - Listview sort exception", ex.ToString)
        End Try
    End Sub

    Private Sub lv_MouseUp(sender As Object, e As MouseEventArgs)
        sizeColumns()
    End Sub

    Private Sub lv_Resize(sender As Object, e As System.EventArgs)
        sizeColumns()
    End Sub

    Private Sub lv_Disposed(sender As Object, e As System.EventArgs)
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf MYExnHandler
        RemoveHandler Application.ThreadException, AddressOf MYThreadHandler
    End Sub

    ''' <summary>
    ''' Initializes the ListView
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub initListView(Optional ByVal IDWidth As Integer = 0, Optional ByVal TypeWidth As Integer = 0)
        Try
            Me.Columns.Clear()
            Me.Items.Clear()
            Me.Visible = True
            Me.View = View.Details
            Me.GridLines = True
            Dim lFullWidth As Integer = 0
            Dim lColumnCount As Integer
            Dim lColWidth As Integer
            Dim clm As ColumnHeader

            lColWidth = myCD.width
            ' Assigning the Double result of / to an Integer rounds it (halves go to even), giving
            ' pixels per width unit. A definition width of 400 gives 4, so an IDWidth of 5 makes
            ' the ID column 40 pixels wide.
            lColWidth = lColWidth / 100
            clm = Me.Columns.Add("ID")
            clm.Width = lColWidth * 2 * IDWidth
            clm = Me.Columns.Add("Type")
            clm.Width = lColWidth * 2 * TypeWidth

            ' ColumnSettings must be assigned before this call, or the exception is logged. With
            ' no names, only the ID and Type columns exist and initialised stays False, so
            ' sizeColumns does nothing.
            If ColumnSettings.Names.Count < 1 Then Exit Sub

            lFullWidth = Me.Columns.Item(IDIdx).Width + Me.Columns.Item(TypeIdx).Width
            ' Widths needs an entry for every name except the last, because the last column takes
            ' whatever width remains.
            lColumnCount = ColumnSettings.Names.Count - 1
            For idx As Integer = 0 To lColumnCount - 1
                clm = Me.Columns.Add(ColumnSettings.Names(idx))
                clm.Width = lColWidth * ColumnSettings.Widths(idx)
                lFullWidth += clm.Width
            Next
            clm = Me.Columns.Add(ColumnSettings.Names(lColumnCount))
            clm.Width = Me.Width - lFullWidth
            ' This is set only after every column has been added, and sizeColumns relies on it.
            initialised = True
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the width of the fourth column to the listview width less the widths of the other columns
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sizeColumns()
        Try
            If Not initialised Then Exit Sub
            ' Columns 0 and 1 are ID and Type, so indexes 2 and 3 are the first two configured
            ' columns.
            If Me.Columns.Count < 4 Then Exit Sub
            Dim columnCount As Integer = Me.Columns.Count
            Dim pWidth As Integer = 0
            For idx As Integer = 0 To columnCount - 1
                If idx <> 3 Then pWidth += Me.Columns.Item(idx).Width
            Next
            Me.Columns.Item(3).Width = Me.Width - pWidth
        Catch ex As Exception
            VELVIVANLogForm.reportException(ex.ToString, "")
        End Try

    End Sub

End Class
