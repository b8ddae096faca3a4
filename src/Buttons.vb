''' <summary>
''' Keeps an ordered list of rich-text editor toolbar buttons and renders any named, enabled one as
''' HTML. Each button carries a name, an image file, alternate text, a JavaScript snippet and the
''' name of the JS function that a click calls. The constructor loads the built-in set, and the Add
''' overloads extend it while refusing duplicate names. The enum overloads pass the member name
''' through ToString to the string overloads, so enum names must match button names exactly.
''' DisableButtons clears every State, so a caller can re-enable chosen buttons through the indexer
''' before asking for markup.
''' </summary>
Public Class Buttons
  Inherits System.Collections.CollectionBase

  ''' <summary>
  ''' Only the member names are used, through ToString; the numeric values never index the list.
  ''' They need not match list positions: HorizontalRule is 25 but is stored at index 24.
  ''' </summary>
  Public enum ButtonTypes
    Save = 0
    Bold = 1
    Italic = 2
    Underline = 3
    Superscript = 4
    Subscript = 5
    Strikethrough = 6
    LeftJustify = 7
    CenterJustify = 8
    RightJustify = 9
    OrderedList = 10
    UnOrderedList = 11
    Indent = 12
    Outdent = 13
    Copy = 14
    Cut = 15
    Paste = 16
    Undo = 17
    Redo = 18
    Print = 19
    Image = 20
    ImageAdvanced = 21
    FlashMovie = 22
    Hyperlink = 23
    Unlink = 24
    HorizontalRule = 25
    FontColor = 26
    FontColorAdvanced = 27
    Highlight = 28
    HighlightAdvanced = 29
    Table = 30
    RemoveFormat = 31
    Help = 32
  End Enum

  ''' <summary>
  ''' Each entry calls MyBase.List.Add directly, so the duplicate-name check in Add is skipped here,
  ''' and the names below must stay distinct by hand. Every script snippet ends with CrLf so that
  ''' snippets placed one after another stay on separate lines. The #FILELOCATION...# tokens stay in
  ''' the text unchanged; this class never substitutes them.
  ''' </summary>
  Public Sub New()
      MyBase.List.Add(New Button("Save", "save.gif", "Save", "function doSave(TBP){SaveHTML(TBP);}" & ControlChars.CrLf, "doSave"))
      MyBase.List.Add(New Button("Bold", "bold.gif", "Bold", "function doBold(TBP){doCommand(TBP,'bold');}" & ControlChars.CrLf, "doBold"))
      MyBase.List.Add(New Button("Italic", "italic.gif", "Italic", "function doItalic(TBP){doCommand(TBP,'italic');}" & ControlChars.CrLf, "doItalic"))
      MyBase.List.Add(New Button("Underline", "underline.gif", "Underline", "function doUnderline(TBP){doCommand(TBP,'underline');}" & ControlChars.CrLf, "doUnderline"))
      MyBase.List.Add(New Button("Superscript", "superscript.gif", "Superscript", "function doSuperscript(TBP){doCommand(TBP,'superscript');}" & ControlChars.CrLf, "doSuperscript"))
      MyBase.List.Add(New Button("Subscript", "subscript.gif", "Subscript", "function doSubscript(TBP){doCommand(TBP,'subscript');}" & ControlChars.CrLf, "doSubscript"))
      MyBase.List.Add(New Button("Strikethrough", "strikethrough.gif", "Strikethrough", "function doStrikethrough(TBP){doCommand(TBP,'strikethrough');}" & ControlChars.CrLf, "doStrikethrough"))
      MyBase.List.Add(New Button("LeftJustify", "leftjustify.gif", "Justify Left", "function doLeftJustify(TBP){doCommand(TBP,'JustifyLeft');}" & ControlChars.CrLf, "doLeftJustify"))
      MyBase.List.Add(New Button("CenterJustify", "centerjustify.gif", "Justify Center", "function doCenterJustify(TBP){doCommand(TBP,'JustifyCenter');}" & ControlChars.CrLf, "doCenterJustify"))
      MyBase.List.Add(New Button("RightJustify", "rightjustify.gif", "Justify Right", "function doRightJustify(TBP){doCommand(TBP,'JustifyRight');}" & ControlChars.CrLf, "doRightJustify"))
      MyBase.List.Add(New Button("OrderedList", "orderedlist.gif", "Ordered List", "function doOrderedList(TBP){doCommand(TBP,'insertorderedlist');}" & ControlChars.CrLf, "doOrderedList"))
      MyBase.List.Add(New Button("UnOrderedList", "unorderedlist.gif", "Unordered List", "function doUnOrderedList(TBP){doCommand(TBP,'insertunorderedlist');}" & ControlChars.CrLf, "doUnOrderedList"))
      MyBase.List.Add(New Button("Indent", "indent.gif", "Indent", "function doIndent(TBP){doCommand(TBP,'indent');}" & ControlChars.CrLf, "doIndent"))
      MyBase.List.Add(New Button("Outdent", "outdent.gif", "Outdent", "function doOutdent(TBP){doCommand(TBP,'outdent');}" & ControlChars.CrLf, "doOutdent"))
      MyBase.List.Add(New Button("Copy", "copy.gif", "Copy", "function doCopy(TBP){doCommand(TBP,'copy');}" & ControlChars.CrLf, "doCopy"))
      MyBase.List.Add(New Button("Cut", "cut.gif", "Cut", "function doCut(TBP){doCommand(TBP,'cut');}" & ControlChars.CrLf, "doCut"))
      MyBase.List.Add(New Button("Paste", "paste.gif", "Paste", "function doPaste(TBP){doCommand(TBP,'paste');}" & ControlChars.CrLf, "doPaste"))
      MyBase.List.Add(New Button("Undo", "undo.gif", "Undo", "function doUndo(TBP){doCommand(TBP,'undo');}" & ControlChars.CrLf, "doUndo"))
      MyBase.List.Add(New Button("Redo", "redo.gif", "Redo", "function doRedo(TBP){doCommand(TBP,'redo');}" & ControlChars.CrLf, "doRedo"))
      MyBase.List.Add(New Button("Print", "print.gif", "Print", "function doPrint(TBP){doCommand(TBP,'print');}" & ControlChars.CrLf, "doPrint"))
      MyBase.List.Add(New Button("Image", "image.gif", "Insert Image", "function doImage(TBP){doCommandParams(TBP,'insertimage','1',null);}" & ControlChars.CrLf, "doImage"))
      ' Popup buttons register two functions. The JSCall names the ...Pop opener, which opens a
      ' dialog page at the click's screen coordinates and passes TBP in the query string. The
      ' other function takes TBP and the chosen value and pastes it into the editor's selection.
      MyBase.List.Add(New Button("ImageAdvanced", "imageadvanced.gif", "Insert Image Advanced", "function doImageAdvanced(TBP,value){objIFrame = eval(TBP);objIFrame.focus();range = objIFrame.document.selection.createRange();range.pasteHTML(value);}" & ControlChars.CrLf & "function doImageAdvancedPop(TBP){winName = window.open('#FILELOCATIONOPTIONS#imagegallery.aspx?BtnImgDir=#FILELOCATIONBUTTONS#&ImgDir=#FILELOCATIONIMAGES#&TBP=' + TBP,'doImageAdvanced','width=640,height=430,status=0,left='+ window.event.screenX + ',top='+ window.event.screenY);}" & ControlChars.CrLf, "doImageAdvancedPop"))
      MyBase.List.Add(New Button("FlashMovie", "flashmovie.gif", "Insert Flash Movie", "function doFlashMovie(TBP,value){objIFrame = eval(TBP);range = objIFrame.document.selection.createRange();range.pasteHTML(value);}" & ControlChars.CrLf & "function doFlashMoviePop(TBP){winName = window.open('#FILELOCATIONOPTIONS#flashgallery.aspx?BtnImgDir=#FILELOCATIONBUTTONS#&ImgDir=#FILELOCATIONIMAGES#&TBP=' + TBP,'doFlashMovie','width=640,height=430,status=0,left='+ window.event.screenX + ',top='+ window.event.screenY);}" & ControlChars.CrLf, "doFlashMoviePop"))
      MyBase.List.Add(New Button("Hyperlink", "hyperlink.gif", "Add Link", "function doHyperlink(TBP){doCommandParams(TBP,'createlink','1',null);}" & ControlChars.CrLf, "doHyperlink"))
      MyBase.List.Add(New Button("HorizontalRule", "horizontalrule.gif", "Horizontal Rule", "function doHorizontalRule(TBP){doCommand(TBP,'InsertHorizontalRule');}" & ControlChars.CrLf, "doHorizontalRule"))
      ' The chosen colour arrives as value and is applied through the ForeColor command. Highlight
      ' below does the same through BackColor.
      MyBase.List.Add(New Button("FontColor", "fontcolor.gif", "Font Color", "function doFontColor(TBP,value){doCommandParams(TBP,'ForeColor','',value);}" & ControlChars.CrLf & "function doFontColorPop(TBP){winName = window.open('#FILELOCATIONOPTIONS#colorpicker.aspx?TBP=' + TBP,'doFontColor','width=240,height=200,status=0,left='+ window.event.screenX + ',top='+ window.event.screenY);}" & ControlChars.CrLf, "doFontColorPop"))
      MyBase.List.Add(New Button("FontColorAdvanced", "fontcoloradvanced.gif", "Font Color Advanced", "function doFontColorAdvanced(TBP,value){doCommandParams(TBP,'ForeColor','',value);}" & ControlChars.CrLf & "function doFontColorPopAdvanced(TBP){winName = window.open('#FILELOCATIONOPTIONS#colorpickeradvanced.aspx?TBP=' + TBP,'doFontColorAdvanced','width=260,height=200,status=0,left='+ window.event.screenX + ',top='+ window.event.screenY);}" & ControlChars.CrLf, "doFontColorPopAdvanced"))
      MyBase.List.Add(New Button("Highlight", "highlight.gif", "Highlight", "function doHighLight(TBP,value){doCommandParams(TBP,'BackColor','',value);}" & ControlChars.CrLf & "function doHighLightPop(TBP){winName = window.open('#FILELOCATIONOPTIONS#colorpicker.aspx?TBP=' + TBP,'doHighLight','width=240,height=200,status=0,left='+ window.event.screenX + ',top='+ window.event.screenY);}" & ControlChars.CrLf, "doHighLightPop"))
      MyBase.List.Add(New Button("HighlightAdvanced", "highlightadvanced.gif", "Highlight Advanced", "function doHighLightAdvanced(TBP,value){doCommandParams(TBP,'BackColor','',value);}" & ControlChars.CrLf & "function doHighLightPopAdvanced(TBP){winName = window.open('#FILELOCATIONOPTIONS#colorpickeradvanced.aspx?TBP=' + TBP,'doHighLightAdvanced','width=260,height=200,status=0,left='+ window.event.screenX + ',top='+ window.event.screenY);}" & ControlChars.CrLf, "doHighLightPopAdvanced"))
      MyBase.List.Add(New Button("RemoveFormat", "removeformat.gif", "Remove Format", "function doRemoveFormat(TBP){doCommand(TBP,'RemoveFormat');}" & ControlChars.CrLf, "doRemoveFormat"))
      ' Table is added after RemoveFormat, and Unlink and Help follow. The list order therefore
      ' differs from the enum order, which does not matter because every lookup is by name.
      MyBase.List.Add(New Button("Table", "table.gif", "Table", "function doTable(TBP,value){objIFrame = eval(TBP);range = objIFrame.document.selection.createRange();range.pasteHTML(value);}" & ControlChars.CrLf & "function doTablePop(TBP){winName = window.open('#FILELOCATIONOPTIONS#tablebuilder.aspx?TBP=' + TBP,'doTablePop','width=190,height=200,status=0,left='+ window.event.screenX + ',top='+ window.event.screenY);}" & ControlChars.CrLf, "doTablePop"))
      MyBase.List.Add(New Button("Unlink", "unlink.gif", "Remove Link", "function doUnlink(TBP){doCommandParams(TBP,'Unlink',null,null);}" & ControlChars.CrLf, "doUnlink"))
      MyBase.List.Add(New Button("Help", "help.gif", "Help", "function doHelp(TBP){window.open('#FILELOCATIONHELP#','doHelp','');}" & ControlChars.CrLf, "doHelp"))
  End Sub

  ''' <summary>
  ''' Linear scan that returns True at the first name match. An empty list returns False.
  ''' </summary>
  Public Function ContainsItem(ByVal sItem As String) As Boolean
    Dim oButton As Button

    For Each oButton In MyBase.List
      If sItem = oButton.Name Then Return True
    Next
    Return False
  End Function

  ''' <summary>
  ''' Rejects a name that is already registered by throwing, which leaves the list unchanged.
  ''' </summary>
  Public Sub Add(ByVal oButton As Button)
    If ContainsItem(oButton.Name) Then
      Throw New Exception("Cannot add a button with an existing name - " & oButton.Name)
    Else
      MyBase.List.Add(oButton)
    End If
  End Sub

  ''' <summary>
  ''' Checks and adds one element at a time. A duplicate found partway through throws after the
  ''' earlier elements have already been added. A name repeated inside the array itself is also
  ''' caught, because its first copy is already in the list. A Nothing array makes For Each throw.
  ''' </summary>
  Public Sub Add(ByVal oButtons As Button())
    Dim oButton As Button

    For Each oButton In oButtons
      If ContainsItem(oButton.Name) Then
        Throw New Exception("Cannot add a button with an existing name - " & oButton.Name)
      Else
        MyBase.List.Add(oButton)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Applies the same duplicate rule inline before building the Button from the five values, which
  ''' are passed in constructor order.
  ''' </summary>
  Public Sub Add(ByVal sName As String, ByVal sImage As String, ByVal sAlternateText As String, ByVal sJavascript As String, ByVal sJSCall As String)
    Dim o As Button

    For Each o In MyBase.List
      If sName = o.Name Then Throw New Exception("Cannot add a button with an existing name")
    Next
    MyBase.List.Add(New Button(sName, sImage, sAlternateText, sJavascript, sJSCall))
  End Sub

  ''' <summary>
  ''' Converts the enum to its member name and defers to the string overload.
  ''' </summary>
  Public Function GetImageButtonHTML(ByVal oName As ButtonTypes, ByVal sImage As String, ByVal sID As String, ByVal oBGColor As System.Drawing.Color) As String
    Return GetImageButtonHTML(oName.ToString, sImage, sID, oBGColor)
  End Function

  ''' <summary>
  ''' Returns markup for the first button whose name matches and whose State is True. Both an
  ''' unknown name and a disabled button yield Nothing. sImage is joined directly to the file name,
  ''' so it needs its own trailing separator. For example, sImage "/img/", sID "Body" and Bold give
  ''' src='/img/bold.gif' and onClick='doBold("BodyEditor");'. The border colour comes from
  ''' ColorTranslator.ToHtml, so Color.FromArgb(255,0,0) becomes "#FF0000". The trailing space
  ''' separates buttons placed in a row.
  ''' </summary>
  Public Function GetImageButtonHTML(ByVal sName As String, ByVal sImage As String, ByVal sID As String, ByVal oBGColor As System.Drawing.Color) As String
    Dim oButton As Button

    For Each oButton In MyBase.List
      If sName = oButton.Name And oButton.State Then
        Return "<img src='" & sImage & oButton.Image & "' alt='" & oButton.AlternateText & "' onClick='" & oButton.JSCall & "(""" & sID & "Editor"");' onmouseover='mouseOver(this)' onmouseout='mouseOut(this)' style='border: 1px solid " & System.Drawing.ColorTranslator.ToHtml(oBGColor) & "'> "
      End If
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Converts the enum to its member name and defers to the string overload.
  ''' </summary>
  Public Function GetTextButtonHTML(ByVal oName As ButtonTypes, ByVal sID As String) As String
    Return GetTextButtonHTML(oName.ToString, sID)
  End Function

  ''' <summary>
  ''' Same lookup rule as GetImageButtonHTML, but renders a plain input button labelled with the
  ''' alternate text. It calls the same JS function with sID &amp; "Editor" as TBP, so it returns
  ''' Nothing for unknown or disabled names.
  ''' </summary>
  Public Function GetTextButtonHTML(ByVal sName As String, ByVal sID As String) As String
    Dim oButton As Button
    For Each oButton In MyBase.List
      If sName = oButton.Name And oButton.State Then
        Return "<input type='button' value='" & oButton.AlternateText & "' onClick='" & oButton.JSCall & "(""" & sID & "Editor"");'> "
      End If
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Turns off every button, including ones added after construction. Call it before enabling a
  ''' chosen subset through State.
  ''' </summary>
  Public Sub DisableButtons()
    Dim oButton As Button
    For Each oButton In MyBase.List
      oButton.State = False
    Next
  End Sub

  ''' <summary>
  ''' Default indexer by enum; both accessors defer to the string indexer.
  ''' </summary>
  <System.ComponentModel.Description("Visibility state of named button")> Default Public Property State(ByVal oName As ButtonTypes) As Boolean
    Get
      Return State(oName.ToString)
    End Get
    Set(ByVal Value As Boolean)
      State(oName.ToString) = Value
    End Set
  End Property

  ''' <summary>
  ''' The getter returns the first match's State. For an unknown name it returns Nothing, which
  ''' becomes False for a Boolean, so an unknown name reads the same as a disabled button. The
  ''' setter changes only the first match and silently ignores unknown names.
  ''' </summary>
  <System.ComponentModel.Description("Visibility state of named button")> Default Public Property State(ByVal sName As String) As Boolean
    Get
      Dim oButton As Button
      For Each oButton In MyBase.List
        If sName = oButton.Name Then
          Return oButton.State
        End If
      Next
      Return Nothing
    End Get
    Set(ByVal Value As Boolean)
      Dim oButton As Button
      For Each oButton In MyBase.List
        If sName = oButton.Name Then
          oButton.State = Value
          Exit For
        End If
      Next
    End Set
  End Property

  ''' <summary>
  ''' Enum overload that defers to the string-keyed Image property.
  ''' </summary>
  Public Property Image(ByVal oName As ButtonTypes) As String
    Get
      Return Image(oName.ToString)
    End Get
    Set(ByVal Value As String)
      Image(oName.ToString) = Value
    End Set
  End Property

  ''' <summary>
  ''' The getter returns the first matching button's image file name, or Nothing for an unknown
  ''' name. The setter replaces the file name on the first match only, and an unknown name is
  ''' ignored without error. The new value is later joined to the sImage prefix by
  ''' GetImageButtonHTML.
  ''' </summary>
  Public Property Image(ByVal sName As String) As String
    Get
      Dim oButton As Button
      For Each oButton In MyBase.List
        If sName = oButton.Name Then
          Return oButton.Image
        End If
      Next
      Return Nothing
    End Get
    Set(ByVal Value As String)
      Dim oButton As Button
      For Each oButton In MyBase.List
        If sName = oButton.Name Then
          oButton.Image = Value
          Exit For
        End If
      Next
    End Set
  End Property
End Class
