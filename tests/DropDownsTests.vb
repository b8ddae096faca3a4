''' <summary>One list's HTML, its names and values, adding lists and filling the Class list.</summary>
Public Class DropDownsTests

    ''' <summary>
    ''' A new instance per Fact means each test begins with the seven default lists.
    ''' </summary>
    Private oDropDowns As New DropDowns

    <Fact>
    Public Sub GetDropDownHTMLGivesAHeaderOptionThenEachPair()
        ' The header option carries the list's name and an empty value; onchange hands
        ' "BodyEditor" and the chosen value to the list's function, then sets selectedIndex back
        ' to 0 so the header shows again.
        Dim sHTML As String = oDropDowns.GetDropDownHTML(DropDowns.DropDownTypes.Formatting, "Body")
        Assert.StartsWith("<select name=""Formatting"" id=""Formatting"" onchange=""doFormatBlock('BodyEditor',this[this.selectedIndex].value);this.selectedIndex = 0;""><option value="""">Formatting</option><option value=""Normal"">Normal</option><option value=""p"">Paragraph</option><option value=""h1"">Heading 1</option>", sHTML)
        Assert.EndsWith("<option value=""h6"">Heading 6</option></select> ", sHTML)
        Assert.Equal(sHTML, oDropDowns.GetDropDownHTML("Formatting", "Body"))
        ' An unknown or disabled list gives Nothing, and the indexer reads False for a name it
        ' does not know.
        Assert.Null(oDropDowns.GetDropDownHTML("NoSuchList", "Body"))
        oDropDowns(DropDowns.DropDownTypes.Formatting) = False
        Assert.Null(oDropDowns.GetDropDownHTML(DropDowns.DropDownTypes.Formatting, "Body"))
        Assert.False(oDropDowns("NoSuchList"))
    End Sub

    <Fact>
    Public Sub NamesAndValuesSetInPlaceBlankTheRestOrGrowTheList()
        ' Names and Values are kept at one length by padding with empty strings: Values {"a"} over
        ' three names becomes {"a","",""}, five names then stretch Values to five, and eight
        ' values for FontSize stretch its names to eight with the last one blank.
        oDropDowns.Names(DropDowns.DropDownTypes.Font) = New String() {"A", "B", "C"}
        Assert.Equal(New String() {"A", "B", "C"}, oDropDowns.Names("Font"))
        Assert.Equal(New String() {"Arial", "Verdana", "Times New Roman"}, oDropDowns.Values("Font"))
        oDropDowns.Values("Font") = New String() {"a"}
        Assert.Equal(New String() {"a", "", ""}, oDropDowns.Values(DropDowns.DropDownTypes.Font))
        oDropDowns.Names("Font") = New String() {"A", "B", "C", "D", "E"}
        Assert.Equal(New String() {"a", "", "", "", ""}, oDropDowns.Values("Font"))
        oDropDowns.Values(DropDowns.DropDownTypes.FontSize) = New String() {"1", "2", "3", "4", "5", "6", "7", "8"}
        Assert.Equal(New String() {"1", "2", "3", "4", "5", "6", "7", ""}, oDropDowns.Names("FontSize"))
        ' The fifth name, E, got an empty value from the padding, so its option renders with an
        ' empty value attribute.
        Assert.EndsWith("<option value="""">E</option></select> ", oDropDowns.GetDropDownHTML("Font", "Body"))
        ' Either setter refuses Nothing with an exception instead of padding.
        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() oDropDowns.Names("Font") = Nothing)
        Assert.Equal("String() array cannot be Nothing", ex.Message)
        Assert.Throws(Of Exception)(Sub() oDropDowns.Values(DropDowns.DropDownTypes.Font) = Nothing)
        Assert.Null(oDropDowns.Names("NoSuchList"))
    End Sub

    <Fact>
    Public Sub AddRefusesAnExistingNameAndUnequalArrays()
        ' The list name becomes the select's name, id and header text, each name becomes an
        ' option's text with the value at the same index, and the function name goes into
        ' onchange.
        oDropDowns.Add("Mine", "function doMine(TBP,v){}", "doMine", New String() {"One", "Two"}, New String() {"1", "2"})
        Assert.Equal("<select name=""Mine"" id=""Mine"" onchange=""doMine('BodyEditor',this[this.selectedIndex].value);this.selectedIndex = 0;""><option value="""">Mine</option><option value=""1"">One</option><option value=""2"">Two</option></select> ", oDropDowns.GetDropDownHTML("Mine", "Body"))
        ' A clash with an existing name is refused in every Add form; in the array form First is
        ' added before Date, a default list, stops the call.
        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() oDropDowns.Add("Font", "", "doF", New String(,) {{"a"}, {"a"}}))
        Assert.Equal("An item with this name already exists - Font", ex.Message)
        Assert.Throws(Of Exception)(Sub() oDropDowns.Add("Mine", "", "doF", New String() {"a"}, New String() {"a"}))
        Assert.Throws(Of Exception)(Sub() oDropDowns.Add(New DropDown("Time", "", "doF", New String(,) {{}, {}})))
        Assert.Throws(Of Exception)(Sub() oDropDowns.Add(New DropDown() {New DropDown("First", "", "doF", New String(,) {{}, {}}), New DropDown("Date", "", "doF", New String(,) {{}, {}})}))
        Assert.True(oDropDowns.ContainsItem("First"))
        ' Unlike the Names and Values setters, Add does not pad: unequal arrays are refused and
        ' nothing is added, which leaves the seven defaults plus Mine and First.
        ex = Assert.Throws(Of Exception)(Sub() oDropDowns.Add("Other", "", "doF", New String() {"a", "b"}, New String() {"a"}))
        Assert.Equal("String() arrays must have the same length", ex.Message)
        Assert.False(oDropDowns.ContainsItem("Other"))
        Assert.Equal(7 + 2, oDropDowns.Count)
    End Sub

    <Fact>
    Public Sub ClassListIsFilledThroughNamesAndValuesAndPlacedWithAddItem()
        ' The Class list holds only its header until Names and Values fill it, and no default
        ' toolbar shows it; AddItem onto Dynamic makes RenderDropDowns show it last and makes
        ' GetJavascript store its script under the key Class.
        Assert.Equal("<select name=""Class"" id=""Class"" onchange=""doAddClass('BodyEditor',this[this.selectedIndex].value);this.selectedIndex = 0;""><option value="""">Class</option></select> ", oDropDowns.GetDropDownHTML("Class", "Body"))
        oDropDowns.Names("Class") = New String() {"Warning", "Note"}
        oDropDowns.Values("Class") = New String() {"warn", "note"}
        Dim oButtons As New Buttons
        Dim oToolbars As New Toolbars
        oToolbars.AddItem(Toolbars.ToolbarTypes.Dynamic, "Class", oButtons, oDropDowns)
        Assert.EndsWith("<select name=""Class"" id=""Class"" onchange=""doAddClass('BodyEditor',this[this.selectedIndex].value);this.selectedIndex = 0;""><option value="""">Class</option><option value=""warn"">Warning</option><option value=""note"">Note</option></select> ", oToolbars.RenderDropDowns(oDropDowns, "Body", "images/"))
        Dim oTable As New Hashtable
        oToolbars.GetJavascript(oTable, oDropDowns, oButtons)
        Assert.StartsWith("function doAddClass(TBP,sClassName)", CStr(oTable("Class")))
    End Sub

End Class
