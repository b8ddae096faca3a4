''' <summary>
''' Keeps an ordered list of DropDown objects, looked up by name, and turns a named list into HTML
''' select markup. The constructor preloads seven lists, each pairing a Javascript function source
''' with the function name its select calls. Every Add overload checks ContainsItem first, so names
''' added through them stay unique. The Names and Values properties wrap the private GetStringArray
''' and SetStringArray helpers. State and DisableButtons decide which lists GetDropDownHTML renders,
''' and enum overloads pass the member's ToString name to the string versions.
''' </summary>
Public Class DropDowns
	Inherits System.Collections.CollectionBase

	''' <summary>
	''' Adds the built-in lists straight to the base list without the duplicate check, since the
	''' seven names differ. Each Javascript string ends with vbCrLf, and each function takes the
	''' editor reference string first and the chosen value second, matching the call GetDropDownHTML
	''' writes.
	''' </summary>
	Public Sub New()
		MyBase.List.Add(New DropDown("Font", "function doFont(TBP,sFontName){objIFrame = eval(TBP);objIFrame.focus();doCommandParams(TBP,'FontName','',sFontName);objIFrame.focus();}" & vbCrLf, "doFont", New String(,) {{"Arial", "Verdana", "Times New Roman"}, {"Arial", "Verdana", "Times New Roman"}}))
		MyBase.List.Add(New DropDown("FontSize", "function doFontSize(TBP,sFontSize){objIFrame = eval(TBP);objIFrame.focus();doCommandParams(TBP,'FontSize','',sFontSize);objIFrame.focus();}" & vbCrLf, "doFontSize", New String(,) {{"1", "2", "3", "4", "5", "6", "7"}, {"1", "2", "3", "4", "5", "6", "7"}}))
		MyBase.List.Add(New DropDown("SpecialCharacters", "function doSpecialCharacters(TBP, value){objIFrame = eval(TBP);objIFrame.focus();range = objIFrame.document.selection.createRange();range.pasteHTML(value);objIFrame.focus();}" & vbCrLf, "doSpecialCharacters", New String(,) {{"&#162;", "&#163;", "&#165;", "&#166;", "&#169;", "&#174;", "&#176;", "&#177;", "&#183;", "&#171;", "&#187;", "&#188;", "&#189;", "&#190;", "&#247;", "&#8224;", "&#8225;", "&#8364;", "&#8482;"}, {"&#162;", "&#163;", "&#165;", "&#166;", "&#169;", "&#174;", "&#176;", "&#177;", "&#183;", "&#171;", "&#187;", "&#188;", "&#189;", "&#190;", "&#247;", "&#8224;", "&#8225;", "&#8364;", "&#8482;"}}))
		' Display names differ from values here: choosing "Heading 1" passes "h1", which the
		' script wraps around the selected text as a tag. "Normal" instead applies formatBlock and
		' then RemoveFormat.
		MyBase.List.Add(New DropDown("Formatting", "function doFormatBlock(TBP,sBlockName){objIFrame = eval(TBP);objIFrame.focus();if (sBlockName == 'Normal'){doCommandParams(TBP,'formatBlock','','Normal');doCommand(TBP,'RemoveFormat');}else{objIFrame = eval(TBP);range = objIFrame.document.selection.createRange();range.pasteHTML('<' + sBlockName + '>' + range.text + '</' + sBlockName + '>');objIFrame.focus();}}" & vbCrLf, "doFormatBlock", New String(,) {{"Normal", "Paragraph", "Heading 1", "Heading 2", "Heading 3", "Heading 4", "Heading 5", "Heading 6"}, {"Normal", "p", "h1", "h2", "h3", "h4", "h5", "h6"}}))
		' Values "1" to "8" pick a case of the script's switch, one per format label in row 0. For
		' example, the third label passes "3", which pastes the day, the first three letters of
		' the month name and the full year.
		MyBase.List.Add(New DropDown("Date", "function doDate(TBP,value){objIFrame = eval(TBP);objIFrame.focus();range = objIFrame.document.selection.createRange();var now = new Date();var sMonths = new Array('January','February','March','April','May','June','July','August','September','October','November','December');switch(value){case '1' :range.pasteHTML(now.getDate() + '/' + (now.getMonth() + 1) + '/' + String(now.getFullYear()).substring(4,2));break;case '2' :range.pasteHTML(now.getDate() + '/' + (now.getMonth() + 1) + '/' + now.getFullYear());break;case '3' :range.pasteHTML(now.getDate() + ' ' + sMonths[now.getMonth()].substring(0,3) + ' ' + now.getFullYear());break;case '4' :range.pasteHTML(now.getDate() + ' ' + sMonths[now.getMonth()] + ' ' + now.getFullYear());break;case '5' :range.pasteHTML((now.getMonth() + 1) + '/' + now.getDate() + '/' + String(now.getFullYear()).substring(4,2));break;case '6' :range.pasteHTML((now.getMonth() + 1) + '/' + now.getDate() + '/' + now.getFullYear());break;case '7' :range.pasteHTML(sMonths[now.getMonth()].substring(0,3) + ' ' + now.getDate() + ', ' + now.getFullYear());break;case '8' :range.pasteHTML(sMonths[now.getMonth()] + ' ' + now.getDate() + ', ' + now.getFullYear());break;}objIFrame.focus();}" & vbCrLf, "doDate", New String(,) {{"dd/mm/yy", "dd/mm/yyyy", "dd mmm yyyy", "dd mmmmm yyyy", "mm/dd/yy", "mm/dd/yyyy", "mmm dd, yyyy", "mmmmm dd, yyyy"}, {"1", "2", "3", "4", "5", "6", "7", "8"}}))
		' CorrectDigits pads a single digit with a leading zero, so 9 minutes prints as "09". In
		' the 12-hour cases, hour 12 keeps its value with "pm", hours above 12 drop by 12 with
		' "pm", and lower hours keep "am".
		MyBase.List.Add(New DropDown("Time", "function CorrectDigits(value){var sCorrected = value + '';if (sCorrected.length == 2){return sCorrected;}else{return '0' + sCorrected;}}function doTime(TBP,value){objIFrame = eval(TBP);objIFrame.focus();range = objIFrame.document.selection.createRange();var now = new Date();switch(value){case '1' : range.pasteHTML(CorrectDigits(now.getHours()) + ':' + CorrectDigits(now.getMinutes()) + ':' + CorrectDigits(now.getSeconds()));break;case '2' : if ((Number(now.getHours())) == 12){range.pasteHTML(now.getHours() + ':' + CorrectDigits(now.getMinutes()) + ':' + CorrectDigits(now.getSeconds()) + ' pm');}else if ((Number(now.getHours())) > 12){range.pasteHTML((Number(now.getHours())-12) + ':' + CorrectDigits(now.getMinutes()) + ':' + CorrectDigits(now.getSeconds()) + ' pm');}else{range.pasteHTML(now.getHours() + ':' + CorrectDigits(now.getMinutes()) + ':' + CorrectDigits(now.getSeconds()) + ' am');}break;case '3' :range.pasteHTML(CorrectDigits(now.getHours()) + ':' + CorrectDigits(now.getMinutes()));break;case '4' :if ((Number(now.getHours())) == 12){range.pasteHTML(now.getHours() + ':' + CorrectDigits(now.getMinutes()) + ' pm');}else if ((Number(now.getHours())) > 12){range.pasteHTML((Number(now.getHours())-12) + ':' + CorrectDigits(now.getMinutes()) + ' pm');}else{range.pasteHTML(now.getHours() + ':' + CorrectDigits(now.getMinutes()) + ' am');}break;}objIFrame.focus();}" & vbCrLf, "doTime", New String(,) {{"hh:mm:ss 24hr", "hh:mm:ss 12hr", "hh:mm 24hr", "hh:mm 12hr"}, {"1", "2", "3", "4"}}))
		' The Class list starts with an empty 2 by 0 array, so it renders only its placeholder
		' option until entries are set by name. It has no DropDownTypes member, so only the string
		' overloads reach it.
		MyBase.List.Add(New DropDown("Class", "function doAddClass(TBP,sClassName){objIFrame = eval(TBP);objIFrame.focus();range = objIFrame.document.selection.createRange();range.pasteHTML('<span class=" & """" & "' + sClassName + '" & """" & ">' + range.text + '</span>');objIFrame.focus();}" & vbCrLf, "doAddClass", New String(,) {{}, {}}))
	End Sub

	Public Function ContainsItem(ByVal sName As String) As Boolean
		For Each oItem As DropDown In MyBase.List
			If oItem.Name = sName Then
				Return True
			End If
		Next
		Return False
	End Function
	Public Function ContainsItem(ByVal oDropDown As DropDownTypes) As Boolean
		Return ContainsItem(oDropDown.ToString)
	End Function

	Public Sub Add(ByVal sName As String, ByVal sJavascript As String, ByVal sJSCall As String, ByVal aItems As String(,))
		If ContainsItem(sName) Then Throw New Exception("An item with this name already exists - " & sName)
		MyBase.List.Add(New DropDown(sName, sJavascript, sJSCall, aItems))
	End Sub
	Public Sub Add(ByVal sName As String, ByVal sJavascript As String, ByVal sJSCall As String, ByVal aNames As String(), ByVal aValues As String())
		If ContainsItem(sName) Then Throw New Exception("An item with this name already exists - " & sName)
		MyBase.List.Add(New DropDown(sName, sJavascript, sJSCall, aNames, aValues))
	End Sub
	Public Sub Add(ByVal oDropDown As DropDown)
		If ContainsItem(oDropDown.Name) Then Throw New Exception("An item with this name already exists - " & oDropDown.Name)
		MyBase.List.Add(oDropDown)
	End Sub
	''' <summary>
	''' Checks and adds one item at a time, so a repeated name, even one repeated within the array,
	''' throws after the earlier items are already in the list.
	''' </summary>
	Public Sub Add(ByVal oDropDown As DropDown())
		For Each oDD As DropDown In oDropDown
			If ContainsItem(oDD.Name) Then Throw New Exception("An item with this name already exists - " & oDD.Name)
			MyBase.List.Add(oDD)
		Next
	End Sub

	''' <summary>
	''' Copies one row of the named list into a new one-dimensional array, with position 0 giving
	''' names and 1 giving values. Returns Nothing when no list has that name, and an empty array
	''' for a list with no entries.
	''' </summary>
	Private Function GetStringArray(ByVal sName As String, ByVal iPosition As Integer) As String()
		For Each oItem As DropDown In MyBase.List
			If oItem.Name = sName Then
				Dim aRow(oItem.Items.GetLength(1) - 1) As String
				For iCount As Integer = 0 To oItem.Items.GetLength(1) - 1
					aRow(iCount) = oItem.Items(iPosition, iCount)
				Next
				Return aRow
			End If
		Next
		Return Nothing
	End Function
	''' <summary>
	''' Writes one row of the named list, never reducing the entry count. A name that matches no
	''' list leaves everything unchanged without an error.
	''' </summary>
	Private Sub SetStringArray(ByVal sName As String, ByVal iPosition As Integer, ByVal aItems As String())
		If aItems Is Nothing Then Throw New Exception("String() array cannot be Nothing")
		For Each oItem As DropDown In MyBase.List
			If oItem.Name = sName Then
				If oItem.Items.GetLength(1) = aItems.Length Then
					For iCount As Integer = 0 To aItems.Length - 1
						oItem.Items(iPosition, iCount) = aItems(iCount)
					Next
				ElseIf oItem.Items.GetLength(1) > aItems.Length Then
					For iCount As Integer = 0 To oItem.Items.GetLength(1) - 1
						If iCount > aItems.Length - 1 Then
							oItem.Items(iPosition, iCount) = ""
						Else
							oItem.Items(iPosition, iCount) = aItems(iCount)
						End If
					Next
				Else
					' A longer input grows the list: a new 2 by N array takes the input in the
					' target row, copies the other row's existing entries, and pads the extra
					' columns with empty strings. With three entries and five new names, values 3
					' and 4 become "".
					Dim aNewItems(1, aItems.Length - 1) As String
					Dim iOtherPosition As Integer
					If iPosition = 0 Then
						iOtherPosition = 1
					Else
						iOtherPosition = 0
					End If
					For iCount As Integer = 0 To aItems.Length - 1
						aNewItems(iPosition, iCount) = aItems(iCount)
						If iCount > oItem.Items.GetLength(1) - 1 Then
							aNewItems(iOtherPosition, iCount) = ""
						Else
							aNewItems(iOtherPosition, iCount) = oItem.Items(iOtherPosition, iCount)
						End If
					Next
					oItem.Items = aNewItems
					Exit Sub
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' Sets State to False on every list currently held, so GetDropDownHTML returns Nothing for
	''' each until its State is set back to True.
	''' </summary>
	Public Sub DisableButtons()
		For Each oDropDown As DropDown In MyBase.List
			oDropDown.State = False
		Next
	End Sub

	Public Overloads Function GetDropDownHTML(ByVal oName As DropDownTypes, ByVal sID As String) As String
		Return GetDropDownHTML(oName.ToString, sID)
	End Function
	''' <summary>
	''' Renders only the first list whose name matches and whose State is True; otherwise returns
	''' Nothing.
	''' </summary>
	Public Overloads Function GetDropDownHTML(ByVal sName As String, ByVal sID As String) As String
		Dim sHTML As New System.Text.StringBuilder
		Dim iCount As Integer
		For Each oDropDown As DropDown In MyBase.List
			If sName = oDropDown.Name And oDropDown.State = True Then
				Dim aNames As String() = GetStringArray(sName, 0)
				Dim aValues As String() = GetStringArray(sName, 1)
				' The select's name and id are the list name. Its onchange calls JSCall with sID
				' plus "Editor" and the chosen value, then resets to the placeholder so the same
				' entry can fire again. For Font and sID "Body", it reads
				' doFont('BodyEditor',this[this.selectedIndex].value);this.selectedIndex = 0;.
				sHTML.Append("<select name=" & """" & sName & """" & " id=" & """" & sName & """" & " onchange=" & """" & oDropDown.JSCall & "('" & sID & "Editor',this[this.selectedIndex].value);this.selectedIndex = 0;" & """" & ">")
				sHTML.Append("<option value=" & """" & """" & ">" & sName & "</option>")
				For iCount = 0 To aNames.Length - 1
					sHTML.Append("<option value=" & """" & aValues(iCount) & """" & ">" & aNames(iCount) & "</option>")
				Next
				sHTML.Append("</select> ")
				Return sHTML.ToString
			End If
		Next
		Return Nothing
	End Function

	''' <summary>
	''' Members match six built-in list names through ToString; the Class list has no member.
	''' </summary>
	Public Enum DropDownTypes
		Font
		FontSize
		SpecialCharacters
		Formatting
		[Date]
		Time
	End Enum

#Region " DropDown Names and Values "
	''' <summary>
	''' Reads return a copy of row 0 or row 1, or Nothing for an unknown name. Writes follow
	''' SetStringArray's padding and growing rules.
	''' </summary>
	Public Property Names(ByVal oName As DropDownTypes) As String()
		Get
			Return GetStringArray(oName.ToString, 0)
		End Get
		Set(ByVal Value As String())
			SetStringArray(oName.ToString, 0, Value)
		End Set
	End Property

	Public Property Values(ByVal oName As DropDownTypes) As String()
		Get
			Return GetStringArray(oName.ToString, 1)
		End Get
		Set(ByVal Value As String())
			SetStringArray(oName.ToString, 1, Value)
		End Set
	End Property

	Public Property Names(ByVal sName As String) As String()
		Get
			Return GetStringArray(sName, 0)
		End Get
		Set(ByVal Value As String())
			SetStringArray(sName, 0, Value)
		End Set
	End Property

	Public Property Values(ByVal sName As String) As String()
		Get
			Return GetStringArray(sName, 1)
		End Get
		Set(ByVal Value As String())
			SetStringArray(sName, 1, Value)
		End Set
	End Property
#End Region

#Region " DropDown State "
	<System.ComponentModel.Description("Visibility state of the DropDown")> _
	Default Public Property [State](ByVal oName As DropDownTypes) As Boolean
		Get
			Return Me(oName.ToString)
		End Get
		Set(ByVal Value As Boolean)
			Me(oName.ToString) = Value
		End Set
	End Property
	''' <summary>
	''' Matches by name: the getter returns False for an unknown name, and the setter changes only
	''' the first match and ignores unknown names.
	''' </summary>
	<System.ComponentModel.Description("Visibility state of the DropDown")> _
	Default Public Property [State](ByVal sName As String) As Boolean
		Get
			For Each oItem As DropDown In MyBase.List
				If oItem.Name = sName Then
					Return oItem.State
				End If
			Next
			Return False
		End Get
		Set(ByVal Value As Boolean)
			For Each oItem As DropDown In MyBase.List
				If oItem.Name = sName Then
					oItem.State = Value
					Exit For
				End If
			Next
		End Set
	End Property
#End Region

End Class
