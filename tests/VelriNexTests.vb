Imports System.Drawing
Imports VelriNex
Imports Xunit

' VelriNex's helpers against a small model in the EA stand-in.
Public Class VelriNexTests

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test starts from its own repository,
    ''' built by the constructor.
    ''' </summary>
    Private r As New EA.Repository
    Private pkg As EA.Package
    Private el As EA.Element

    ''' <summary>
    ''' Builds one package named Model under the repository's models, holding a Class element named
    ''' Login; each AddNew is followed by Update, as the tests do for every new item.
    ''' </summary>
    Public Sub New()
        pkg = r.Models.AddNew("Model", "")
        pkg.Update()
        el = pkg.Elements.AddNew("Login", "Class")
        el.Update()
    End Sub

    ''' <summary>
    ''' Adds an Actor named User and an Association named uses from Login to it, setting SupplierID
    ''' before Update; each call adds a further Actor and connector, so connector counts include
    ''' them.
    ''' </summary>
    Private Function NewConnector() As EA.Connector
        Dim other As EA.Element = pkg.Elements.AddNew("User", "Actor")
        other.Update()
        Dim c As EA.Connector = el.Connectors.AddNew("uses", "Association")
        c.SupplierID = other.ElementID
        c.Update()
        Return c
    End Function

    <Fact>
    Public Sub ElementFieldsAreWrittenAndReadByName()
        ' Each field is written through setElementValue and read back through GetElementByID
        ' rather than el, so the value must reach the element the repository returns.
        For Each f In {"Name", "Notes", "Alias", "Stereotype", "Status", "Phase"}
            Assert.True(ElementContent.setElementValue(r, el, "element." & f, "v" & f))
            Assert.Equal("v" & f, ElementContent.getElementValue(r, r.GetElementByID(el.ElementID), "element." & f))
        Next
        ElementContent.setElementValue(r, el, "element.Complexity", "Medium")
        Assert.Equal("Medium", ElementContent.getElementValue(r, el, "element.Complexity"))
        ' A trailing CR LF on Notes does not survive: "Text" followed by vbCrLf reads back as
        ' "Text".
        ElementContent.setElementValue(r, el, "element.Notes", "Text" & vbCrLf)
        Assert.Equal("Text", ElementContent.getElementValue(r, el, "element.Notes"))
    End Sub

    <Fact>
    Public Sub ElementRulesRefuseLockedInvalidAndUnknown()
        ' A type given in lower case reads back as Class, and a priority outside the accepted
        ' values reads back empty.
        ElementContent.setElementValue(r, el, "element.Type", "class")
        ElementContent.setElementValue(r, el, "element.Priority", "Urgent")
        Assert.Equal("Class", ElementContent.getElementValue(r, el, "element.Type"))
        Assert.Equal("", ElementContent.getElementValue(r, el, "element.Priority"))
        ' An unknown field name reads as an empty string rather than failing.
        Assert.Equal("", ElementContent.getElementValue(r, el, "n/a"))
        ' Once Locked is True, setElementValue returns False for a name change and the name stays
        ' Login.
        Assert.True(ElementContent.setElementValue(r, el, "element.Locked", "True"))
        Assert.False(ElementContent.setElementValue(r, el, "element.Name", "Other"))
        Assert.Equal("Login", ElementContent.getElementValue(r, el, "element.Name"))
    End Sub

    <Fact>
    Public Sub ConnectorFieldsAreWrittenAndReadByName()
        Dim c = NewConnector()
        ' The same loop as for elements, passing False as the last argument on every call and
        ' reading back through GetConnectorByID.
        For Each f In {"Name", "Notes", "Alias", "Stereotype", "Direction"}
            Assert.True(ConnectorContent.setConnectorValue(r, c, "connector." & f, "v" & f, False))
            Assert.Equal("v" & f, ConnectorContent.getConnectorValue(r, r.GetConnectorByID(c.ConnectorID), "connector." & f))
        Next
        ' As with element types, lower-case association reads back as Association.
        ConnectorContent.setConnectorValue(r, c, "connector.Type", "association", False)
        Assert.Equal("Association", ConnectorContent.getConnectorValue(r, c, "connector.Type"))
    End Sub

    <Fact>
    Public Sub SelfLinkIsAddedOnce()
        ' One connector from NewConnector, then the same self-link asked for twice: a count of 2
        ' shows the second AddConnectionBetweenElements call adds nothing.
        NewConnector()
        ConnectorFunctions.AddConnectionBetweenElements(r, el, el.ElementID, "Dependency", "")
        ConnectorFunctions.AddConnectionBetweenElements(r, el, el.ElementID, "Dependency", "")
        Assert.Equal(2S, el.Connectors.Count)
    End Sub

    <Fact>
    Public Sub AttributeFieldsAreWrittenAndReadByName()
        Dim a As EA.Attribute = el.Attributes.AddNew("id", "int")
        a.Update()
        ' IsStatic takes the text True and reads it back as True, while the field Pos is refused
        ' with False.
        Assert.True(AttributeContent.setAttributeValue(r, a, "attribute.IsStatic", "True"))
        Assert.True(AttributeContent.setAttributeValue(r, a, "attribute.Notes", "n"))
        Assert.Equal("True", AttributeContent.getAttributeValue(r, a, "attribute.IsStatic"))
        Assert.False(AttributeContent.setAttributeValue(r, a, "attribute.Pos", "x"))
    End Sub

    <Fact>
    Public Sub TaggedValuesAreCreatedReadChangedAndDeleted()
        ' At 300 characters the tagged value's Value reads tv_memo, and the full text comes back
        ' through getElementTaggedValueValue instead.
        Dim longText As New String("x"c, 300)
        Assert.True(TaggedValueFunctions.setElementTaggedValue(r, el, "Owner", "Ann"))
        ' Tagged values are also reachable through getElementValue under the TV. prefix.
        Assert.Equal("Ann", ElementContent.getElementValue(r, el, "TV.Owner"))
        Assert.True(TaggedValueFunctions.setElementTaggedValue(r, el, "Owner", longText))
        Assert.Equal(TaggedValueFunctions.tv_memo, TaggedValueFunctions.getElementTaggedValue(r, el, "Owner").Value)
        Assert.Equal(longText, TaggedValueFunctions.getElementTaggedValueValue(r, el, "Owner"))
        ' An empty value with False as the last argument is refused.
        Assert.False(TaggedValueFunctions.setElementTaggedValue(r, el, "Empty", "", False))
        ' Deleting index 0 removes Owner, the first tagged value added; after Refresh its value
        ' reads as an empty string.
        el.TaggedValues.DeleteAt(0, False)
        el.TaggedValues.Refresh()
        Assert.Equal("", TaggedValueFunctions.getElementTaggedValueValue(r, el, "Owner"))

        Dim c = NewConnector()
        ' Setting Rate twice succeeds both times and the second value wins, read through the TV.
        ' prefix of getConnectorValue.
        Assert.True(TaggedValueFunctions.setConnectorTaggedValue(r, c, "Rate", "1"))
        Assert.True(TaggedValueFunctions.setConnectorTaggedValue(r, c, "Rate", "2"))
        Assert.Equal("2", ConnectorContent.getConnectorValue(r, c, "TV.Rate"))

        Dim a As EA.Attribute = el.Attributes.AddNew("id", "int")
        a.Update()
        ' Attributes take tagged values the same way, read back through getAttributeValue with the
        ' TV. prefix.
        Assert.True(TaggedValueFunctions.setAttributeTaggedValue(r, a, "Unit", "kg"))
        Assert.Equal("kg", AttributeContent.getAttributeValue(r, a, "TV.Unit"))
    End Sub

    <Fact>
    Public Sub ItemChecksQueryTheModel()
        ' The element's own GUID passes, while a new braced GUID and text that is not a GUID both
        ' fail.
        Assert.True(ItemChecks.isValidObjectGUIDForThisModel(r, el.ElementGUID))
        Assert.False(ItemChecks.isValidObjectGUIDForThisModel(r, Guid.NewGuid.ToString("B")))
        Assert.False(ItemChecks.isValidObjectGUIDForThisModel(r, "not a guid"))
        Assert.True(ItemChecks.isvalidElementID(r, el.ElementID))
        ' ElementID plus 100 is expected not to exist in this small model.
        Assert.False(ItemChecks.isvalidElementID(r, el.ElementID + 100))
        Assert.True(ItemChecks.validElementAndTypeinModel(r, el.ElementID, "Class"))
        Assert.True(ItemChecks.isValidConnectorGUIDForThisModel(r, NewConnector().ConnectorGUID))
        ' The stereotype list for Class holds the <All> entry even though no stereotype was set in
        ' this test's model.
        Assert.Contains("<All>", ElementContent.CreateElementStereotypeList(r, "Class").ToArray)
    End Sub

    <Fact>
    Public Sub ColourConversionsReadAndWriteColourText()
        ' Six hex digits read as RGB with full alpha, so F5F5F5 gives 255,245,245,245; colour
        ' names also parse; eight digits put alpha first, so 80010203 is alpha 0x80, red 1, green
        ' 2, blue 3.
        Assert.Equal(Color.FromArgb(255, 245, 245, 245).ToArgb, ColourConversions.setControlColor("F5F5F5").ToArgb)
        Assert.Equal(Color.Red.ToArgb, ColourConversions.setControlColor("Red").ToArgb)
        Assert.Equal(Color.FromArgb(&H80, 1, 2, 3), ColourConversions.setControlColor("80010203"))
        ' Eight hex digits in lower case count as a colour; five digits, or a word that is not a
        ' colour name, do not.
        Assert.True(ColourConversions.IfLooksLikeColor("ff123456"))
        Assert.False(ColourConversions.IfLooksLikeColor("F5F5F"))
        Assert.False(ColourConversions.IfLooksLikeColor("Reddish"))
        Assert.True(ColourConversions.isBackColorTransparent("Transparent"))
        Assert.False(ColourConversions.isBackColorTransparent("FFFFFF"))
        ' An alpha of 00 in the text still yields alpha 255 from setControlSDControlFromString.
        Assert.Equal(255, ColourConversions.setControlSDControlFromString("00FFFFFF").A)
        ' Saving drops alpha in the six-digit form, LightBlue giving ADD8E6, and keeps it first in
        ' the eight-digit form.
        Assert.Equal("ADD8E6", ColourConversions.saveSDColorAsRGB6HEXString(Color.LightBlue))
        Assert.Equal("80010203", ColourConversions.saveSDColorAsRGBHEXString(Color.FromArgb(&H80, 1, 2, 3)))
    End Sub

    <Fact>
    Public Sub FontConversionsRoundTrip()
        ' Each pair converts a font to text and back, through the EA form or the UK string form,
        ' then checks size, bold, italic or GdiVerticalFont.
        Dim f = FontConversions.ConvertFontInString2SDFontUK(FontConversions.ConvertSDFont2EAFont(New Font("Arial", 12, FontStyle.Bold)))
        Assert.Equal(12.0F, f.SizeInPoints)
        Assert.True(f.Bold)
        f = FontConversions.ConvertFontInString2SDFontUK(FontConversions.convertFontToUKString(New Font("Arial", 9.5F, FontStyle.Italic)))
        Assert.Equal(9.5F, f.SizeInPoints)
        Assert.True(f.Italic)
        f = FontConversions.ConvertFontInString2SDFontUK(FontConversions.ConvertSDFont2EAFont(New Font("Arial", 12, FontStyle.Bold Or FontStyle.Italic)))
        Assert.True(f.Bold And f.Italic)
        f = FontConversions.ConvertFontInString2SDFontUK(FontConversions.convertFontToUKString(New Font("Arial", 12, FontStyle.Bold Or FontStyle.Italic)))
        Assert.True(f.Bold And f.Italic)
        f = FontConversions.ConvertFontInString2SDFontUK(FontConversions.convertFontToUKString(New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point, 0, True)))
        Assert.True(f.GdiVerticalFont)
        ' Empty text gives an 8.25 point font.
        Assert.Equal(8.25F, FontConversions.ConvertFontInString2SDFontUK("").SizeInPoints)
        ' With the invariant culture a lone comma is read as the decimal mark, 8,25 giving 8.25,
        ' while beside a point it groups digits, 1,234.5 giving 1234.5.
        Assert.Equal(8.25F, FontConversions.GetStringFontSizeAsSingle("8,25", Globalization.CultureInfo.InvariantCulture))
        Assert.Equal(1234.5F, FontConversions.GetStringFontSizeAsSingle("1,234.5", Globalization.CultureInfo.InvariantCulture))
    End Sub

    <Fact>
    Public Sub TypeConversionsEdgeCases()
        ' A leading Nothing comes before the items, so [a],[b] yields Nothing, a, b.
        Assert.Equal({Nothing, "a", "b"}, TypeConversions.convertComplexCSV2Array("[a],[b]"))
        ' Quotes are removed and the empty item between the commas is dropped.
        Assert.Equal({"x", "y"}, TypeConversions.ConvertStereotypesInStringToArrayList("""x"",,y").ToArray)
        Assert.Equal("a,b", TypeConversions.ConvertArrayOfStereotypesIntoString(New ArrayList From {"a", "b"}))
        Dim d As New DateTime(2024, 3, 1, 13, 5, 9)
        ' A full date and time round-trips to the second; the date-only text 2024-03-01 is not
        ' kept as that date, the check passing for any result less than a minute before Now, or
        ' later.
        Assert.Equal(d, TypeConversions.convertstringtodate(TypeConversions.convertDateToString(d)))
        Assert.True((Now - TypeConversions.convertstringtodate("2024-03-01")).TotalMinutes < 1)
        ' Text that is not a number gives 0.
        Assert.Equal(0, TypeConversions.convert2Int32("x"))
        ' ConvertItemToCorrectFormatForEA returns the requested type: 300 as a Short, and 3.5 as a
        ' Long rounded to 4.
        Assert.Equal(300S, TypeConversions.ConvertItemToCorrectFormatForEA(r, "300", TypeConversions.EATypes.EAShort))
        Assert.Equal(4L, TypeConversions.ConvertItemToCorrectFormatForEA(r, "3.5", TypeConversions.EATypes.EALong))
        ' findTextBetween collects each piece between the markers in order, one for each Row here.
        Assert.Equal({"1", "2"}, TypeConversions.findTextBetween("<Row><a>1</a></Row><Row><a>2</a></Row>", "<a>", "</a>").Cast(Of String).ToArray)
    End Sub
End Class
