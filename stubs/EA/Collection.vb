' Plain stand-in for EA's type library, for running and testing the add-in here (EA can't run here).
' A collection lists the model's items of one type that belong to an owner, as copies read when it is
' made or refreshed; AddNew makes a new item that joins the model on its Update().

Public Class Collection
    Implements IEnumerable
    Private ReadOnly R As Repository
    Private ReadOnly T As Type
    Private ReadOnly F As Func(Of Object, Boolean)
    Private ReadOnly Init As Action(Of Object)
    Private L As New List(Of Object)

    Friend Sub New(ByVal pRepository As Repository, ByVal pType As Type, ByVal pFilter As Func(Of Object, Boolean), ByVal pInit As Action(Of Object))
        R = pRepository : T = pType : F = pFilter : Init = pInit
        Refresh()
    End Sub

    Public Sub Refresh()
        If T IsNot Nothing Then L = R.Store.Where(Function(x) x.GetType Is T AndAlso F(x)).Select(Function(x) CObj(x.Copy)).ToList
    End Sub

    Public ReadOnly Property Count As Short
        Get
            Return CShort(L.Count)
        End Get
    End Property

    Public Function GetAt(ByVal index As Integer) As Object
        Return L(index)
    End Function

    ''' <summary>The first item with that name, or Nothing.</summary>
    Public Function GetByName(ByVal Name As String) As Object
        Return L.FirstOrDefault(Function(x) CallByName(x, "Name", CallType.Get) = Name)
    End Function

    Public Function AddNew(ByVal Name As String, ByVal Type As String) As Object
        Dim x As Item = DirectCast(Activator.CreateInstance(T), Item)
        x.R = R
        x.SetUp(Name, Type)
        If Init IsNot Nothing Then Init(x)
        Return x
    End Function

    ''' <summary>Deletes the item at index from the model, with what it holds.</summary>
    Public Sub Delete(ByVal index As Short)
        R.Remove(DirectCast(L(index), Item))
        L.RemoveAt(index)
    End Sub

    Public Sub DeleteAt(ByVal index As Short, ByVal Refresh As Boolean)
        Delete(index)
    End Sub

    ' AddNew does not fail here, so there is no error to tell.
    Public Function GetLastError() As String
        Return ""
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return L.GetEnumerator
    End Function
End Class
