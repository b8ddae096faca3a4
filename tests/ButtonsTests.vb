''' <summary>One button's HTML, adding buttons and changing their images.</summary>
Public Class ButtonsTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each Fact, so every test starts from the
    ''' default buttons and no change carries over to the next test.
    ''' </summary>
    Private oButtons As New Buttons

    <Fact>
    Public Sub ButtonTypesAndNameFormsRenderTheSameButton()
        ' The editor name "Body" reaches the script as "BodyEditor", the path is put before the
        ' file name, and the colour's name goes into the border style.
        Dim sImage As String = oButtons.GetImageButtonHTML(Buttons.ButtonTypes.Bold, "images/", "Body", Color.Red)
        Assert.Equal("<img src='images/bold.gif' alt='Bold' onClick='doBold(""BodyEditor"");' onmouseover='mouseOver(this)' onmouseout='mouseOut(this)' style='border: 1px solid Red'> ", sImage)
        ' The enum and its name as a string must pick the same button, so the string form is
        ' checked against the enum form's output.
        Assert.Equal(sImage, oButtons.GetImageButtonHTML("Bold", "images/", "Body", Color.Red))
        Assert.Equal("<input type='button' value='Justify Left' onClick='doLeftJustify(""BodyEditor"");'> ", oButtons.GetTextButtonHTML(Buttons.ButtonTypes.LeftJustify, "Body"))
        Assert.Equal(oButtons.GetTextButtonHTML("LeftJustify", "Body"), oButtons.GetTextButtonHTML(Buttons.ButtonTypes.LeftJustify, "Body"))
    End Sub

    <Fact>
    Public Sub AddRefusesAnExistingNameInEachForm()
        oButtons.Add(New Button("Mine", "mine.gif", "Mine", "function doMine(TBP){}", "doMine"))
        Assert.True(oButtons.ContainsItem("Mine"))
        ' Bold is a default button, so adding it again is refused with a message naming it; the
        ' string overload on the next line refuses Mine the same way.
        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() oButtons.Add(New Button("Bold", "b.gif", "B", "", "doB")))
        Assert.Equal("Cannot add a button with an existing name - Bold", ex.Message)
        Assert.Throws(Of Exception)(Sub() oButtons.Add("Mine", "b.gif", "B", "", "doB"))
        ' The array form stops at the first clash: First stays and Last is never added, so the
        ' count is the 33 defaults plus Mine and First.
        ex = Assert.Throws(Of Exception)(Sub() oButtons.Add(New Button() {New Button("First", "", "", "", ""), New Button("Save", "", "", "", ""), New Button("Last", "", "", "", "")}))
        Assert.Equal("Cannot add a button with an existing name - Save", ex.Message)
        Assert.True(oButtons.ContainsItem("First"))
        Assert.False(oButtons.ContainsItem("Last"))
        Assert.Equal(33 + 2, oButtons.Count)
        Assert.Equal("<input type='button' value='Mine' onClick='doMine(""BodyEditor"");'> ", oButtons.GetTextButtonHTML("Mine", "Body"))
    End Sub

    <Fact>
    Public Sub ImageChangesTheFileThatRenders()
        ' An image can be set by name or by enum, and the new file shows both in the single button
        ' and in the whole toolbar render; an unknown name reads Nothing.
        oButtons.Image("Bold") = "bold2.gif"
        oButtons.Image(Buttons.ButtonTypes.Save) = "save2.gif"
        Assert.Equal("bold2.gif", oButtons.Image(Buttons.ButtonTypes.Bold))
        Assert.StartsWith("<img src='images/bold2.gif' alt='Bold'", oButtons.GetImageButtonHTML(Buttons.ButtonTypes.Bold, "images/", "Body", Color.White))
        Assert.Contains("<img src='images/save2.gif' alt='Save'", New Toolbars().RenderButtonsImage(oButtons, "Body", "images/", Color.White))
        Assert.Null(oButtons.Image("NoSuchButton"))
    End Sub

    <Fact>
    Public Sub DisabledOrUnknownButtonsRenderNothing()
        ' A disabled or unknown button gives Nothing from both HTML methods, not an empty string,
        ' and setting it back to True by name restores its HTML.
        oButtons(Buttons.ButtonTypes.Bold) = False
        Assert.False(oButtons("Bold"))
        Assert.Null(oButtons.GetImageButtonHTML(Buttons.ButtonTypes.Bold, "images/", "Body", Color.White))
        Assert.Null(oButtons.GetTextButtonHTML("Bold", "Body"))
        Assert.Null(oButtons.GetImageButtonHTML("NoSuchButton", "images/", "Body", Color.White))
        Assert.Null(oButtons.GetTextButtonHTML("NoSuchButton", "Body"))
        Assert.False(oButtons("NoSuchButton"))
        oButtons("Bold") = True
        Assert.NotNull(oButtons.GetTextButtonHTML(Buttons.ButtonTypes.Bold, "Body"))
    End Sub

End Class
