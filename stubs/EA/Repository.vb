' Plain stand-in for EA's type library, for running and testing the add-in here (EA can't run here).
' The repository keeps a small model in memory. OpenFile loads it from a model file of this stand-in's
' own (XML: one element per item, named after its class, with ID, GUID and its properties as
' attributes, and rows of other tables as <t_name column="value"/>, e.g. t_secuser, t_connectortypes,
' t_stereotypes, t_image, t_lists (List, Value: reference lists), t_search (Name, SQL: saved searches,
' <Search Term> standing for the term)); CloseFile writes it back. SQLQuery runs the SQL it
' is given, through SQLite, over tables made from the model.
Imports System.Globalization
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Linq
Imports Mono.Data.Sqlite

Public Class Repository
    Implements IDualRepository
    Friend Store As New List(Of Item)
    Friend Rows As New List(Of XElement)
    Private NextId As Integer
    Private Path As String = ""
    Private ReadOnly Windows As New Dictionary(Of String, Form)(StringComparer.OrdinalIgnoreCase)

    ' The host's current selection.
    Private CurrentDiagramID As Integer
    Private TreeSelectedPackageID As Integer
    Private ContextItem As Item
    Private Technologies As New List(Of String)

    Public Property ProjectGUID As String = NewGuid()

    Public ReadOnly Property ConnectionString As String
        Get
            Return Path
        End Get
    End Property

    Public ReadOnly Property LibraryVersion As Integer
        Get
            Return 1500
        End Get
    End Property

#Region "Model file"
    Public Sub OpenFile(ByVal FilePath As String)
        Dim root As XElement = XDocument.Load(FilePath).Root
        Store.Clear() : Rows.Clear()
        Path = FilePath
        ProjectGUID = If(root.@ProjectGUID, NewGuid())
        Technologies = If(root.@Technologies, "").Split({";"c}, StringSplitOptions.RemoveEmptyEntries).ToList
        For Each x As XElement In root.Elements
            If x.Name.LocalName.StartsWith("t_") Then Rows.Add(x) : Continue For
            Dim it As Item = DirectCast(Activator.CreateInstance(GetType(Item).Assembly.GetType("EA." & x.Name.LocalName, True)), Item)
            it.R = Me
            it.Id = CInt(x.@ID)
            it.Guid = If(x.@GUID, "")
            For Each p As PropertyInfo In Fields(it.GetType)
                If x.Attribute(p.Name) IsNot Nothing Then p.SetValue(it, Convert.ChangeType(x.Attribute(p.Name).Value, p.PropertyType, CultureInfo.InvariantCulture))
            Next
            Store.Add(it)
        Next
        NextId = If(Store.Count = 0, 0, Store.Max(Function(i) i.Id))
    End Sub

    Public Sub CloseFile()
        If Path = "" Then Return
        Dim root As New XElement("Model", New XAttribute("ProjectGUID", ProjectGUID), New XAttribute("Technologies", String.Join(";", Technologies)))
        For Each it As Item In Store
            Dim x As New XElement(it.GetType.Name, New XAttribute("ID", it.Id))
            If it.Guid <> "" Then x.Add(New XAttribute("GUID", it.Guid))
            Dim fresh As Object = Activator.CreateInstance(it.GetType)
            For Each p As PropertyInfo In Fields(it.GetType)
                Dim v As Object = p.GetValue(it)
                If v IsNot Nothing AndAlso Not v.Equals(p.GetValue(fresh)) Then x.Add(New XAttribute(p.Name, v))
            Next
            root.Add(x)
        Next
        root.Add(Rows)
        ' Written beside the model file and then put in its place, so a failed write leaves the model file whole.
        root.Save(Path & ".new")
        IO.File.Replace(Path & ".new", Path, Nothing)
        Store.Clear() : Rows.Clear()
        Path = ""
    End Sub

    ' An item's stored properties: its auto-properties.
    Friend Shared Function Fields(ByVal t As Type) As IEnumerable(Of PropertyInfo)
        Return t.GetProperties.Where(Function(p) p.CanWrite AndAlso p.DeclaringType.GetField("_" & p.Name, BindingFlags.NonPublic Or BindingFlags.Instance) IsNot Nothing)
    End Function

    Private Shared Function NewGuid() As String
        Return "{" & System.Guid.NewGuid.ToString.ToUpper & "}"
    End Function

    ' Update(): the item's copy becomes the stored one; a new item gets an ID and a GUID. A package
    ' below a root model keeps an element of type Package with its GUID.
    Friend Sub Commit(ByVal x As Item)
        If x.Id = 0 Then NextId += 1 : x.Id = NextId
        If x.Guid = "" Then x.Guid = NewGuid()
        If TypeOf x Is Element Then DirectCast(x, Element).Modified = Now
        Dim i As Integer = Store.FindIndex(Function(s) s.GetType Is x.GetType AndAlso s.Id = x.Id)
        If i < 0 Then Store.Add(x.Copy) Else Store(i) = x.Copy
        Dim p As Package = TryCast(x, Package)
        If p IsNot Nothing AndAlso p.ParentID <> 0 Then
            Dim e As Element = If(p.Element, New Element With {.R = Me, .Guid = p.Guid, .Type = "Package"})
            e.Name = p.Name : e.Stereotype = p.StereotypeEx : e.PackageID = p.ParentID
            Commit(e)
        End If
    End Sub

    ' Delete: the item leaves the model with the items of its collections.
    Friend Sub Remove(ByVal x As Item)
        Store.RemoveAll(Function(s) s.GetType Is x.GetType AndAlso s.Id = x.Id)
        For Each p As PropertyInfo In x.GetType.GetProperties.Where(Function(q) q.PropertyType Is GetType(Collection))
            For Each c As Item In DirectCast(p.GetValue(x), Collection)
                Remove(c)
            Next
        Next
        If TypeOf x Is Package AndAlso DirectCast(x, Package).Element IsNot Nothing Then Remove(DirectCast(x, Package).Element)
    End Sub

    Friend Function Find(Of T As Item)(ByVal f As Func(Of T, Boolean)) As T
        Dim it As T = Store.OfType(Of T).FirstOrDefault(Function(s) s.GetType Is GetType(T) AndAlso f(s))
        Return If(it Is Nothing, Nothing, DirectCast(it.Copy, T))
    End Function

    Private Function FindOrFail(Of T As Item)(ByVal f As Func(Of T, Boolean)) As T
        Dim it As T = Find(f)
        If it Is Nothing Then Throw New ArgumentException("Can't find matching ID")
        Return it
    End Function
#End Region

#Region "Items"
    Public ReadOnly Property Models As Collection
        Get
            Return New Collection(Me, GetType(Package), Function(p) p.ParentID = 0, Nothing)
        End Get
    End Property

    Public ReadOnly Property Authors As Collection
        Get
            Return New Collection(Me, GetType(Author), Function(a) True, Nothing)
        End Get
    End Property

    Public ReadOnly Property PropertyTypes As Collection
        Get
            Return New Collection(Me, GetType(PropertyType), Function(a) True, Nothing)
        End Get
    End Property

    Public Function GetElementByID(ByVal ElementID As Integer) As Element
        Return FindOrFail(Of Element)(Function(x) x.Id = ElementID)
    End Function

    Public Function GetElementByGuid(ByVal GUID As String) As Element
        Return FindOrFail(Of Element)(Function(x) x.Guid = GUID)
    End Function

    Public Function GetPackageByID(ByVal PackageID As Integer) As Package Implements IDualRepository.GetPackageByID
        Return FindOrFail(Of Package)(Function(x) x.Id = PackageID)
    End Function

    Public Function GetPackageByGuid(ByVal GUID As String) As Package
        Return FindOrFail(Of Package)(Function(x) x.Guid = GUID)
    End Function

    Public Function GetConnectorByID(ByVal ConnectorID As Integer) As Connector
        Return FindOrFail(Of Connector)(Function(x) x.Id = ConnectorID)
    End Function

    Public Function GetConnectorByGuid(ByVal GUID As String) As Connector
        Return FindOrFail(Of Connector)(Function(x) x.Guid = GUID)
    End Function

    Public Function GetAttributeByID(ByVal AttributeID As Integer) As Attribute
        Return FindOrFail(Of Attribute)(Function(x) x.Id = AttributeID)
    End Function

    Public Function GetAttributeByGuid(ByVal GUID As String) As Attribute
        Return FindOrFail(Of Attribute)(Function(x) x.Guid = GUID)
    End Function

    Public Function GetMethodByID(ByVal MethodID As Integer) As Method
        Return FindOrFail(Of Method)(Function(x) x.Id = MethodID)
    End Function

    Public Function GetMethodByGuid(ByVal GUID As String) As Method
        Return FindOrFail(Of Method)(Function(x) x.Guid = GUID)
    End Function

    Public Function GetDiagramByID(ByVal DiagramID As Integer) As Diagram
        Return FindOrFail(Of Diagram)(Function(x) x.Id = DiagramID)
    End Function

    Public Function GetDiagramByGuid(ByVal GUID As String) As Diagram
        Return FindOrFail(Of Diagram)(Function(x) x.Guid = GUID)
    End Function

    Public Function GetCurrentDiagram() As Diagram
        Return Find(Of Diagram)(Function(x) x.Id = CurrentDiagramID)
    End Function

    ''' <summary>The package the host has selected, else the first model.</summary>
    Public Function GetTreeSelectedPackage() As Package
        Return If(Find(Of Package)(Function(x) x.Id = TreeSelectedPackageID), Find(Of Package)(Function(x) x.ParentID = 0))
    End Function

    ''' <summary>The item the host has selected, as the model now holds it; Nothing when none is.</summary>
    Public Function GetContextObject() As Object
        Return Store.FirstOrDefault(Function(s) ContextItem IsNot Nothing AndAlso s.GetType Is ContextItem.GetType AndAlso s.Id = ContextItem.Id)?.Copy
    End Function

    ''' <summary>Selects the item, as the host does when one is chosen in its tree.</summary>
    Public Sub ShowInProjectView(ByVal Item As Object)
        ContextItem = Item
        If TypeOf Item Is Element Then TreeSelectedPackageID = Item.PackageID
        If TypeOf Item Is Package Then TreeSelectedPackageID = DirectCast(Item, Package).Id
    End Sub

    Public Sub OpenDiagram(ByVal DiagramID As Integer)
        CurrentDiagramID = GetDiagramByID(DiagramID).DiagramID
    End Sub

    Public Sub ActivateDiagram(ByVal DiagramID As Integer)
        OpenDiagram(DiagramID)
    End Sub

    ' Nothing here draws diagrams or project views, so these have nothing to redraw.
    Public Sub SaveDiagram(ByVal DiagramID As Integer)
    End Sub

    Public Sub ReloadDiagram(ByVal DiagramID As Integer)
    End Sub

    Public Sub RefreshOpenDiagrams(ByVal FullReload As Boolean)
    End Sub

    Public Sub AdviseElementChange(ByVal ObjectID As Integer)
    End Sub

    Public Sub AdviseConnectorChange(ByVal ConnectorID As Integer)
    End Sub

    ''' <summary>Runs the saved search of that name (a t_search row) with the term; the query's ea_guid column names the elements.</summary>
    Public Function GetElementsByQuery(ByVal QueryName As String, ByVal SearchTerm As String) As Collection
        Dim s As XElement = Rows.FirstOrDefault(Function(r) r.Name.LocalName = "t_search" AndAlso r.@Name = QueryName)
        Dim guids As New HashSet(Of String)
        If s IsNot Nothing Then
            For Each row In Run(s.@SQL.Replace("<Search Term>", "@t"), SearchTerm)
                guids.Add(row.FirstOrDefault(Function(c) c.Key.ToLower = "ea_guid").Value)
            Next
        End If
        Return New Collection(Me, GetType(Element), Function(e) guids.Contains(e.ElementGUID), Nothing)
    End Function

    Public Function GetReferenceList(ByVal ListName As String) As Reference
        Return New Reference(Rows.Where(Function(r) r.Name.LocalName = "t_lists" AndAlso String.Equals(Trim(r.@List), Trim(ListName), StringComparison.OrdinalIgnoreCase)).Select(Function(r) r.@Value).ToList)
    End Function

    Public Function IsTechnologyEnabled(ByVal ID As String) As Boolean
        Return Technologies.Contains(ID, StringComparer.OrdinalIgnoreCase)
    End Function

    Public Function ActivateTechnology(ByVal ID As String) As Boolean
        Return IsTechnologyEnabled(ID)
    End Function
#End Region

#Region "Notes formats"
    ' Notes are kept as plain text: "RTF" converts from and to rich text, other formats pass as is.
    Public Function GetFieldFromFormat(ByVal Format As String, ByVal Text As String) As String
        If UCase(Format) <> "RTF" OrElse Not Text.StartsWith("{\rtf") Then Return Text
        Using rtb As New RichTextBox
            rtb.Rtf = Text
            Return rtb.Text.TrimEnd(ChrW(10), ChrW(13)).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        End Using
    End Function

    Public Function GetFormatFromField(ByVal Format As String, ByVal Text As String) As String
        If UCase(Format) <> "RTF" Then Return Text
        Using rtb As New RichTextBox
            rtb.Text = Text
            Return rtb.Rtf
        End Using
    End Function
#End Region

#Region "SQL"
    Private Const Map As String = "t_object=Element:ID=Object_ID,GUID=ea_guid,Type=Object_Type|t_connector=Connector:GUID=ea_guid,Type=Connector_Type|" &
        "t_attribute=Attribute:GUID=ea_guid|t_operation=Method:GUID=ea_guid,ParentID=Object_ID|t_objectproperties=TaggedValue:ElementID=Object_ID,Name=Property|" &
        "t_attributetag=AttributeTag:Name=Property|t_connectortag=ConnectorTag:Name=Property|t_diagram=Diagram:GUID=ea_guid"
    ' Tables of other rows, with the columns they always have.
    Private Const Other As String = "t_secuser:UserLogin|t_connectortypes:Connector_Type|t_stereotypes:Stereotype,AppliesTo|t_image:ImageID,Name"

    ''' <summary>Runs the SQL over the model; the answer is the rows as XML, &lt;EADATA&gt;&lt;Dataset_0&gt;&lt;Data&gt;&lt;Row&gt;&lt;column&gt;value&lt;/column&gt;….</summary>
    Public Function SQLQuery(ByVal SQL As String) As String
        Dim data As New XElement("Data")
        ' A column is named as the SQL spells it, e.g. PROPERTY for "select T_CONNECTORTAG.PROPERTY …".
        Dim spelt As Func(Of String, String) = Function(n)
                                                   Dim m As Match = Regex.Match(SQL, "\b" & Regex.Escape(n) & "\b", RegexOptions.IgnoreCase)
                                                   Return If(m.Success, m.Value, n)
                                               End Function
        For Each row In Run(SQL, Nothing)
            data.Add(New XElement("Row", row.Select(Function(c) New XElement(XmlConvert.EncodeLocalName(spelt(c.Key)), c.Value))))
        Next
        Return "<?xml version=""1.0""?>" & New XElement("EADATA", New XElement("Dataset_0", data)).ToString(SaveOptions.DisableFormatting)
    End Function

    ' Loads the model into an in-memory SQLite database and runs the SQL (@t = term).
    Private Function Run(ByVal SQL As String, ByVal term As String) As List(Of KeyValuePair(Of String, String)())
        Using con As New SqliteConnection("Data Source=:memory:")
            con.Open()
            For Each m As String In Map.Split("|"c)
                Dim t As Type = GetType(Item).Assembly.GetType("EA." & m.Split("="c, ":"c)(1))
                Dim names As Dictionary(Of String, String) = m.Split(":"c)(1).Split(","c).ToDictionary(Function(a) a.Split("="c)(0), Function(a) a.Split("="c)(1))
                Dim cols As New List(Of String) From {"ID", "GUID"}
                cols.AddRange(Fields(t).Select(Function(p) p.Name))
                Dim rows = Store.Where(Function(i) i.GetType Is t).Select(Function(i) cols.Select(Function(c) If(c = "ID", i.Id, If(c = "GUID", CObj(i.Guid), t.GetProperty(c).GetValue(i)))).ToArray)
                Fill(con, m.Split("="c)(0), cols.Select(Function(c) If(names.ContainsKey(c), names(c), c)).ToList, cols.Select(Function(c) If(c = "ID" OrElse c = "GUID", GetType(String), t.GetProperty(c).PropertyType)).ToList, rows)
            Next
            For Each o As String In Other.Split("|"c)
                Dim name As String = o.Split(":"c)(0)
                Dim mine = Rows.Where(Function(r) r.Name.LocalName = name).ToList
                Dim cols As List(Of String) = o.Split(":"c)(1).Split(","c).Union(mine.SelectMany(Function(r) r.Attributes.Select(Function(a) a.Name.LocalName)), StringComparer.OrdinalIgnoreCase).ToList
                Fill(con, name, cols, cols.Select(Function(c) GetType(String)).ToList, mine.Select(Function(r) cols.Select(Function(c) CObj(r.Attribute(c)?.Value)).ToArray))
            Next
            Using cmd As New SqliteCommand(SQL, con)
                cmd.Parameters.AddWithValue("@t", term)
                Using rd As SqliteDataReader = cmd.ExecuteReader
                    Dim result As New List(Of KeyValuePair(Of String, String)())
                    While rd.Read
                        result.Add(Enumerable.Range(0, rd.FieldCount).Select(Function(i) New KeyValuePair(Of String, String)(rd.GetName(i), If(rd.IsDBNull(i), "", Convert.ToString(rd.GetValue(i), CultureInfo.InvariantCulture)))).ToArray)
                    End While
                    Return result
                End Using
            End Using
        End Using
    End Function

    Private Shared Sub Fill(ByVal con As SqliteConnection, ByVal table As String, ByVal cols As List(Of String), ByVal types As List(Of Type), ByVal rows As IEnumerable(Of Object()))
        Dim decl = cols.Select(Function(c, i) """" & c & """" & If(types(i) Is GetType(Integer) OrElse types(i) Is GetType(Boolean), " INTEGER", " TEXT COLLATE NOCASE"))
        Using cmd As New SqliteCommand("CREATE TABLE " & table & " (" & String.Join(",", decl) & ")", con)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT INTO " & table & " VALUES (" & String.Join(",", cols.Select(Function(c, i) "@p" & i)) & ")"
            For Each r As Object() In rows
                cmd.Parameters.Clear()
                For i As Integer = 0 To r.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, r(i))
                Next
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub
#End Region

#Region "Windows"
    ''' <summary>Makes the control of that full class name (from the loaded assemblies) and shows it in a window of its size.</summary>
    Public Function AddWindow(ByVal WindowName As String, ByVal ControlID As String) As Object
        Dim t As Type = AppDomain.CurrentDomain.GetAssemblies.Select(Function(a) a.GetType(ControlID)).FirstOrDefault(Function(x) x IsNot Nothing)
        If t Is Nothing Then Return Nothing
        Dim c As Control = DirectCast(Activator.CreateInstance(t), Control)
        Dim f As New Form With {.Text = WindowName, .ClientSize = c.Size}
        c.Dock = DockStyle.Fill
        f.Controls.Add(c)
        ' A control filled after it is shown (a run-time form's tab) gets a window that fits what it holds.
        AddHandler c.ControlAdded, Sub() f.ClientSize = c.PreferredSize
        Windows(WindowName) = f
        f.Show()
        Return c
    End Function

    Public Function AddTab(ByVal TabName As String, ByVal ControlID As String) As Object
        Return AddWindow(TabName, ControlID)
    End Function

    Public Sub RemoveTab(ByVal TabName As String)
        If Windows.ContainsKey(TabName) Then Windows(TabName).Close() : Windows.Remove(TabName)
    End Sub

    Public Sub ShowAddinWindow(ByVal WindowName As String)
        If Windows.ContainsKey(WindowName) Then Windows(WindowName).Show()
    End Sub

    Public Sub HideAddinWindow()
        For Each f As Form In Windows.Values
            f.Hide()
        Next
    End Sub

    ''' <summary>Lets the user choose an element of the type named in "IncludedTypes=type" (e.g. Package); 0 when cancelled.</summary>
    Public Function InvokeConstructPicker(ByVal ConstructType As String) As Integer
        Dim type As String = ConstructType.Substring(ConstructType.IndexOf("="c) + 1)
        Using f As New Form With {.Text = "Select", .Width = 320, .Height = 400, .StartPosition = FormStartPosition.CenterScreen}
            Dim lb As New ListBox With {.Dock = DockStyle.Fill, .DisplayMember = "Name"}
            Dim ok As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
            lb.Items.AddRange(Store.OfType(Of Element).Where(Function(e) e.Type = type).ToArray)
            f.Controls.Add(lb) : f.Controls.Add(ok) : f.AcceptButton = ok
            If f.ShowDialog = DialogResult.OK AndAlso lb.SelectedItem IsNot Nothing Then Return DirectCast(lb.SelectedItem, Element).ElementID
        End Using
        Return 0
    End Function
#End Region
End Class
