Imports FDCD
Imports Xunit

Public Class FDCDTests
    <Fact>
    Public Sub DefinitionSurvivesSerialiseAndDeSerialise()
        ' The width is expected back as 120UI, so the round trip has to keep it as an unsigned
        ' number and not just its digits.
        Dim col As New DGColumn With {.ColumnName = "Name", .DataField = "Name", .width = 120, .isReadOnly = True}
        col.columnType = "TextBox"
        Dim trip As New DGtriplets With {.MDG = "mdg", .ElementType = "Class", .Stereotype = "st"}
        Dim d As New DGDefinition("grid", "Name", New ArrayList From {trip}, New ArrayList From {col})
        d.font = "Arial"
        Dim back As New DGDefinition
        back.DeSerialise(d.Serialise())
        ' Name, SortColumn and font are compared as one array, so a single assertion covers all
        ' three fields.
        Assert.Equal({"grid", "Name", "Arial"}, {back.Name, back.SortColumn, back.font})
        Dim c As DGColumn = back.columns(0)
        Assert.Equal({"Name", "TextBox"}, {c.ColumnName, c.columnType})
        Assert.Equal(120UI, c.width)
        Assert.True(c.isReadOnly)
        Dim t As DGtriplets = back.triplets(0)
        Assert.Equal({"mdg", "Class", "st"}, {t.MDG, t.ElementType, t.Stereotype})
    End Sub

    <Fact>
    Public Sub StoredListWithATypeNotAllowedReadsBackAsNothing()
        ' MDG holds a Guid here rather than text: the whole triplets list is expected back as
        ' Nothing, while the empty column list comes back empty, not Nothing.
        Dim d As New DGDefinition("grid", "", New ArrayList From {New DGtriplets With {.MDG = Guid.NewGuid()}}, New ArrayList)
        Dim back As New DGDefinition
        back.DeSerialise(d.Serialise())
        Assert.Null(back.triplets)
        Assert.Empty(back.columns)
    End Sub
End Class
