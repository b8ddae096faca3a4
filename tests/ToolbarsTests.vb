''' <summary>The toolbars a page renders, the scripts they collect, what is shown and
''' what a page adds, through New Buttons, New DropDowns and New Toolbars as a page joins them.</summary>
Public Class ToolbarsTests

    ''' <summary>
    ''' A new instance per Fact; the three collections meet only when passed into Toolbars methods,
    ''' the way a page passes them.
    ''' </summary>
    Private oButtons As New Buttons
    Private oDropDowns As New DropDowns
    Private oToolbars As New Toolbars

    ''' <summary>
    ''' Exact HTML rendered between two toolbars, spaces included; it uses double quotes where
    ''' button images use single ones.
    ''' </summary>
    Private Const Separator As String = " <img src=""images/separator.gif""> "

    ''' <summary>
    ''' Counts non-overlapping matches by how much text removing them takes away: "ab ab" without
    ''' "ab" leaves 1 of 5 characters, and (5 - 1) \ 2 = 2.
    ''' </summary>
    Private Shared Function Count(ByVal sHTML As String, ByVal sPart As String) As Integer
        Return (sHTML.Length - sHTML.Replace(sPart, "").Length) \ sPart.Length
    End Function

    Private Function ImageHTML() As String
        Return oToolbars.RenderButtonsImage(oButtons, "Body", "images/", Color.White)
    End Function

    ''' <summary>
    ''' A new table per call, so each result is a fresh collection of scripts.
    ''' </summary>
    Private Function Scripts() As Hashtable
        Dim oTable As New Hashtable
        oToolbars.GetJavascript(oTable, oDropDowns, oButtons)
        Return oTable
    End Function

    <Fact>
    Public Sub RenderButtonsImageRendersEachToolbarInOrderWithSeparatorsBetween()
        ' 37 img tags are the 33 default buttons plus 4 separators, so five button toolbars render
        ' with a separator only between neighbours; Bold leads, the toolbar starting with Save
        ' follows, and Help comes last.
        Dim sHTML As String = ImageHTML()
        Assert.StartsWith("<img src='images/bold.gif' alt='Bold' onClick='doBold(""BodyEditor"");' onmouseover='mouseOver(this)' onmouseout='mouseOut(this)' style='border: 1px solid White'> ", sHTML)
        Assert.Equal(33 + 4, Count(sHTML, "<img "))
        Assert.Equal(4, Count(sHTML, Separator))
        Assert.Contains("removeformat.gif' alt='Remove Format' onClick='doRemoveFormat(""BodyEditor"");'", sHTML)
        Assert.Contains("style='border: 1px solid White'> " & Separator & "<img src='images/save.gif'", sHTML)
        ' Print before Copy and Redo before Superscript fix the order of the toolbars, not only
        ' the order of buttons within each.
        Assert.True(sHTML.IndexOf("print.gif") < sHTML.IndexOf("copy.gif") AndAlso sHTML.IndexOf("redo.gif") < sHTML.IndexOf("superscript.gif"))
        Assert.EndsWith("<img src='images/help.gif' alt='Help' onClick='doHelp(""BodyEditor"");' onmouseover='mouseOver(this)' onmouseout='mouseOut(this)' style='border: 1px solid White'> ", sHTML)
    End Sub

    <Fact>
    Public Sub SeparatorsStandOnlyBetweenToolbarsThatRender()
        ' With the first and last toolbars hidden, three remain and two separators stand between
        ' them, with none at either end.
        oToolbars(Toolbars.ToolbarTypes.Format) = False
        oToolbars("Help") = False
        Dim sHTML As String = ImageHTML()
        Assert.StartsWith("<img src='images/save.gif'", sHTML)
        Assert.EndsWith("table.gif' alt='Table' onClick='doTablePop(""BodyEditor"");' onmouseover='mouseOver(this)' onmouseout='mouseOut(this)' style='border: 1px solid White'> ", sHTML)
        Assert.Equal(2, Count(sHTML, Separator))
    End Sub

    <Fact>
    Public Sub RenderButtonsTextRendersTheSameButtonsAsInputsWithoutSeparators()
        ' The text form renders the same 33 buttons as inputs in the same order, with no
        ' separators or images.
        Dim sHTML As String = oToolbars.RenderButtonsText(oButtons, "Body")
        Assert.StartsWith("<input type='button' value='Bold' onClick='doBold(""BodyEditor"");'> <input type='button' value='Italic'", sHTML)
        Assert.Equal(33, Count(sHTML, "<input type='button'"))
        Assert.DoesNotContain("<img", sHTML)
        Assert.EndsWith("<input type='button' value='Help' onClick='doHelp(""BodyEditor"");'> ", sHTML)
    End Sub

    <Fact>
    Public Sub RenderDropDownsRendersEachListWithSeparatorsOnlyInTheImageForm()
        ' Six lists on two toolbars give one separator, the only img; the text form is the image
        ' form with that separator taken out, and Class is on no default toolbar.
        Dim sHTML As String = oToolbars.RenderDropDowns(oDropDowns, "Body", "images/")
        Dim sText As String = oToolbars.RenderDropDownsText(oDropDowns, "Body", "images/")
        Assert.StartsWith("<select name=""Font"" id=""Font"" onchange=""doFont('BodyEditor',this[this.selectedIndex].value);this.selectedIndex = 0;"">", sHTML)
        Assert.Equal(6, Count(sHTML, "<select "))
        Assert.Contains("</select> " & Separator & "<select name=""Date""", sHTML)
        Assert.Equal(1, Count(sHTML, "<img"))
        Assert.Equal(sHTML.Replace(Separator, ""), sText)
        Assert.DoesNotContain("name=""Class""", sHTML)
    End Sub

    <Fact>
    Public Sub GetJavascriptCollectsEachEnabledControlsScriptOnce()
        ' Bold now sits on Help as well, yet 33 button scripts, 6 list scripts and the caller's
        ' own entry make 40, so a shared control's script is stored once under its name, and
        ' entries already in the table stay.
        oToolbars.AddItem(Toolbars.ToolbarTypes.Help, Buttons.ButtonTypes.Bold, oButtons, oDropDowns)
        Dim oTable As New Hashtable
        oTable.Add("Mine", "function mine(){}")
        oToolbars.GetJavascript(oTable, oDropDowns, oButtons)
        Assert.Equal(33 + 6 + 1, oTable.Count)
        Assert.Equal("function doBold(TBP){doCommand(TBP,'bold');}" & vbCrLf, oTable("Bold"))
        Assert.StartsWith("function CorrectDigits(value)", CStr(oTable("Time")))
        Assert.False(oTable.ContainsKey("Class"))
    End Sub

    <Fact>
    Public Sub WhatIsHiddenLeavesTheHTMLAndTheScripts()
        ' An unknown toolbar reads False, and setting it to True does nothing.
        Assert.True(oToolbars(Toolbars.ToolbarTypes.Extended))
        Assert.False(oToolbars("NoSuchToolbar"))
        oToolbars("NoSuchToolbar") = True
        Assert.False(oToolbars("NoSuchToolbar"))
        oToolbars(Toolbars.ToolbarTypes.Text) = False
        Assert.False(oToolbars("Text"))
        oButtons(Buttons.ButtonTypes.Bold) = False
        oButtons("Help") = False
        oDropDowns(DropDowns.DropDownTypes.Font) = False
        oDropDowns("Time") = False
        ' The Text toolbar is hidden as a whole, taking Copy and Redo with it, while Bold, Help,
        ' Font and Time are switched off one by one; each hidden control leaves both renders and
        ' the script table.
        Dim sHTML As String = ImageHTML()
        Dim sDropDowns As String = oToolbars.RenderDropDowns(oDropDowns, "Body", "images/")
        Dim oTable As Hashtable = Scripts()
        For Each sGone As String In New String() {"bold.gif", "copy.gif", "redo.gif", "help.gif"}
            Assert.DoesNotContain(sGone, sHTML)
        Next
        Assert.Equal(3, Count(sHTML, Separator))
        Assert.DoesNotContain("name=""Font""", sDropDowns)
        Assert.DoesNotContain("name=""Time""", sDropDowns)
        Assert.DoesNotContain("copy", oToolbars.RenderButtonsText(oButtons, "Body").ToLower)
        For Each sGone As String In New String() {"Bold", "Copy", "Redo", "Help", "Font", "Time"}
            Assert.False(oTable.ContainsKey(sGone), sGone)
        Next
        ' 33 button scripts less the seven buttons no longer shown, plus 6 list scripts less the
        ' two disabled, leaves 30.
        Assert.Equal(33 - 7 + 6 - 2, oTable.Count)
    End Sub

    <Fact>
    Public Sub DisableToolbarsAndDisableButtonsHideEverything()
        ' With every button and list disabled, the checks ignore separators: the image check looks
        ' only for single-quoted button tags, and the list check strips separators first.
        oButtons.DisableButtons()
        oDropDowns.DisableButtons()
        Assert.DoesNotContain("<img src='", ImageHTML())
        Assert.Equal("", oToolbars.RenderDropDowns(oDropDowns, "Body", "images/").Replace(Separator, ""))
        Assert.Equal(0, Scripts().Count)
        oButtons("Bold") = True
        oDropDowns("Date") = True
        ' Hiding every toolbar overrides items enabled again after DisableButtons: nothing
        ' renders, not even a separator, and no script is collected.
        oToolbars.DisableToolbars()
        Assert.Equal("", ImageHTML())
        Assert.Equal("", oToolbars.RenderButtonsText(oButtons, "Body"))
        Assert.Equal("", oToolbars.RenderDropDownsText(oDropDowns, "Body", "images/"))
        Assert.Equal(0, Scripts().Count)
    End Sub

    <Fact>
    Public Sub OwnToolbarsAndItemsRenderAfterTheDefaultOnes()
        ' Default toolbars render first in their own order, then added ones in the order added,
        ' and AddItem appends to a toolbar's end: File gives Save, Print, Paste, Redo; Mine gives
        ' Print, Bold, Undo; and Named gives Cut, Copy.
        oToolbars.DisableToolbars()
        oToolbars(Toolbars.ToolbarTypes.File) = True
        oToolbars(Toolbars.ToolbarTypes.Dynamic) = True
        oToolbars.Add("Mine", New Buttons.ButtonTypes() {Buttons.ButtonTypes.Print, Buttons.ButtonTypes.Bold}, oButtons)
        ' With a string array, False makes the names buttons, and True, as for Built, makes them
        ' lists.
        oToolbars.Add("Named", New String() {"Cut"}, False)
        oToolbars.Add("MyLists", New DropDowns.DropDownTypes() {DropDowns.DropDownTypes.Time}, oDropDowns)
        oToolbars.Add(New Toolbar("Built", New String() {"Font"}, True))
        oToolbars.AddItem("Mine", "Undo", oButtons, oDropDowns)
        oToolbars.AddItem("Named", Buttons.ButtonTypes.Copy, oButtons, oDropDowns)
        oToolbars.AddItem("MyLists", DropDowns.DropDownTypes.Date, oButtons, oDropDowns)
        oToolbars.AddItem(Toolbars.ToolbarTypes.File, "Paste", oButtons, oDropDowns)
        oToolbars.AddItem(Toolbars.ToolbarTypes.File, Buttons.ButtonTypes.Redo, oButtons, oDropDowns)
        oToolbars.AddItem(Toolbars.ToolbarTypes.Dynamic, DropDowns.DropDownTypes.FontSize, oButtons, oDropDowns)

        Dim sButtons As String = ""
        For Each sName As String In New String() {"Save", "Print", "Paste", "Redo", "Print", "Bold", "Undo", "Cut", "Copy"}
            sButtons &= oButtons.GetTextButtonHTML(sName, "Body")
        Next
        Assert.Equal(sButtons, oToolbars.RenderButtonsText(oButtons, "Body"))
        Dim sLists As String = ""
        ' Print appears twice above and Date and Time each appear twice here, since a control may
        ' sit on several toolbars and renders on each; the text buttons have no separators, while
        ' the lists have them between toolbars.
        For Each sName As String In New String() {"Date", "Time", "FontSize", "|", "Time", "Date", "|", "Font"}
            sLists &= If(sName = "|", Separator, oDropDowns.GetDropDownHTML(sName, "Body"))
        Next
        Assert.Equal(sLists, oToolbars.RenderDropDowns(oDropDowns, "Body", "images/"))
    End Sub

    <Fact>
    Public Sub AddRefusesExistingNamesNothingAndUnknownItemsBeforeAdding()
        Dim ex As Exception
        ' Existing names are refused in every Add form, and Nothing arrays get their own message.
        ex = Assert.Throws(Of Exception)(Sub() oToolbars.Add("Format", New Buttons.ButtonTypes() {Buttons.ButtonTypes.Bold}, oButtons))
        Assert.Equal("Cannot add a toolbar with an existing name - Format", ex.Message)
        Assert.Throws(Of Exception)(Sub() oToolbars.Add("Advanced", New DropDowns.DropDownTypes() {}, oDropDowns))
        Assert.Throws(Of Exception)(Sub() oToolbars.Add("Help", New String() {}, False))
        Assert.Throws(Of Exception)(Sub() oToolbars.Add(New Toolbar("Text", New String() {}, False)))
        ex = Assert.Throws(Of Exception)(Sub() oToolbars.Add("Mine", CType(Nothing, Buttons.ButtonTypes()), oButtons))
        Assert.Equal("Cannot add a toolbar with Null array", ex.Message)
        Assert.Throws(Of Exception)(Sub() oToolbars.Add("Mine", CType(Nothing, DropDowns.DropDownTypes()), oDropDowns))
        Assert.Throws(Of Exception)(Sub() oToolbars.Add("Mine", CType(Nothing, String()), True))
        ' RemoveAt(0) drops the first stored button and list; the messages show these are Save and
        ' Font, so stored order is not the render order, where Bold leads. A failed Add leaves the
        ' seven defaults.
        oButtons.RemoveAt(0)
        oDropDowns.RemoveAt(0)
        ex = Assert.Throws(Of Exception)(Sub() oToolbars.Add("Mine", New Buttons.ButtonTypes() {Buttons.ButtonTypes.Bold, Buttons.ButtonTypes.Save}, oButtons))
        Assert.Equal("Button does not exist - Save", ex.Message)
        ex = Assert.Throws(Of Exception)(Sub() oToolbars.Add("Mine", New DropDowns.DropDownTypes() {DropDowns.DropDownTypes.Font}, oDropDowns))
        Assert.Equal("DropDown does not exist - Font", ex.Message)
        Assert.False(oToolbars.ContainsItem("Mine"))
        Assert.Equal(7, oToolbars.Count)
    End Sub

    <Fact>
    Public Sub AddItemRefusesUnknownItemsItemsOfTheOtherKindAndUnknownToolbars()
        Dim ex As Exception
        ' Each check has its own message: the item must exist, a Format toolbar takes only
        ' buttons, an Advanced toolbar takes only lists, and the toolbar must exist; the render at
        ' the end shows that no failed call changed anything.
        ex = Assert.Throws(Of Exception)(Sub() oToolbars.AddItem("Format", "NoSuchButton", oButtons, oDropDowns))
        Assert.Equal("Item being added does not exist - NoSuchButton", ex.Message)
        ex = Assert.Throws(Of Exception)(Sub() oToolbars.AddItem(Toolbars.ToolbarTypes.Format, DropDowns.DropDownTypes.Font, oButtons, oDropDowns))
        Assert.Equal("Item is not of type Button - Font", ex.Message)
        ex = Assert.Throws(Of Exception)(Sub() oToolbars.AddItem(Toolbars.ToolbarTypes.Advanced, Buttons.ButtonTypes.Bold, oButtons, oDropDowns))
        Assert.Equal("Item is not of type DropDown - Bold", ex.Message)
        ex = Assert.Throws(Of Exception)(Sub() oToolbars.AddItem("NoSuchToolbar", Buttons.ButtonTypes.Bold, oButtons, oDropDowns))
        Assert.Equal("Toolbar does not exist - NoSuchToolbar", ex.Message)
        Assert.Equal(New Toolbars().RenderButtonsText(oButtons, "Body"), oToolbars.RenderButtonsText(oButtons, "Body"))
    End Sub

End Class
