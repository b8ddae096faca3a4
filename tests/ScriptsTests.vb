''' <summary>The scripts that the Date and Time lists hand the page, run in a JavaScript
''' engine at a fixed moment with a stand-in for the editor frame, paste the date or the time in
''' each format that the list offers.</summary>
Public Class ScriptsTests

    <Theory>
    <InlineData("2026-12-15 12:30:05", "15/12/26|15/12/2026|15 Dec 2026|15 December 2026|12/15/26|12/15/2026|Dec 15, 2026|December 15, 2026", "12:30:05|12:30:05 pm|12:30|12:30 pm")>
    <InlineData("2027-01-03 09:07:00", "3/1/27|3/1/2027|3 Jan 2027|3 January 2027|1/3/27|1/3/2027|Jan 3, 2027|January 3, 2027", "09:07:00|9:07:00 am|09:07|9:07 am")>
    <InlineData("2027-07-30 23:59:59", "30/7/27|30/7/2027|30 Jul 2027|30 July 2027|7/30/27|7/30/2027|Jul 30, 2027|July 30, 2027", "23:59:59|11:59:59 pm|23:59|11:59 pm")>
    Public Sub DateAndTimeScriptsPasteTheMomentInEachFormat(ByVal sNow As String, ByVal sDates As String, ByVal sTimes As String)
        ' Invariant culture keeps the parse of the InlineData string the same on any machine.
        Dim oNow As DateTime = DateTime.Parse(sNow, Globalization.CultureInfo.InvariantCulture)
        Dim oDropDowns As New DropDowns
        Dim oScripts As New Hashtable
        Dim oEngine As New Jint.Engine
        Dim oToolbars As New Toolbars
        oToolbars.GetJavascript(oScripts, oDropDowns, New Buttons)
        ' BodyEditor is a global object with focus and a selection range whose pasteHTML pushes
        ' each value into pasted, so the array records what the scripts inserted.
        oEngine.Execute("var pasted = []; var BodyEditor = {focus: function(){}, document: {selection: {createRange: function(){return {pasteHTML: function(v){pasted.push(v);}};}}}};")
        ' Each new Date returns the fixed moment; the month is lowered by one because JavaScript
        ' counts months from 0, so 2026-12-15 12:30:05 becomes RealDate(2026, 11, 15, 12, 30, 5),
        ' and the braces are doubled for String.Format.
        oEngine.Execute(String.Format("var RealDate = Date; Date = function(){{return new RealDate({0}, {1}, {2}, {3}, {4}, {5});}};", oNow.Year, oNow.Month - 1, oNow.Day, oNow.Hour, oNow.Minute, oNow.Second))
        oEngine.Execute(CStr(oScripts("Date")) & CStr(oScripts("Time")))
        For Each sValue As String In oDropDowns.Values(DropDowns.DropDownTypes.Date)
            ' The expected strings show days and months without padding (3/1/27), and 12-hour
            ' forms without a leading zero while 24-hour forms keep one (9:07 am against 09:07).
            oEngine.Execute("doDate('BodyEditor', '" & sValue & "');")
        Next
        ' splice(0) empties pasted, so the time run starts with no dates left in it.
        Assert.Equal(sDates, oEngine.Evaluate("pasted.splice(0).join('|')").ToString)
        For Each sValue As String In oDropDowns.Values(DropDowns.DropDownTypes.Time)
            oEngine.Execute("doTime('BodyEditor', '" & sValue & "');")
        Next
        Assert.Equal(sTimes, oEngine.Evaluate("pasted.join('|')").ToString)
    End Sub

End Class
