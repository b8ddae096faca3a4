''' <summary>
''' Does a calling page's part once: builds the editor toolbar for the editor "Body" and prints the
''' scripts it calls and its HTML.
''' </summary>
Module Program

    Sub Main()
        Dim oButtons As New Buttons
        Dim oDropDowns As New DropDowns
        Dim oToolbars As New Toolbars
        Dim oScripts As New Hashtable

        oToolbars(Toolbars.ToolbarTypes.Help) = False
        oButtons(Buttons.ButtonTypes.Print) = False

        oToolbars.GetJavascript(oScripts, oDropDowns, oButtons)
        Console.WriteLine("<script type=""text/javascript"">")
        For Each sScript As String In oScripts.Values
            Console.Write(sScript)
        Next
        Console.WriteLine("</script>")
        Console.WriteLine(oToolbars.RenderButtonsImage(oButtons, "Body", "images/", Color.WhiteSmoke))
        Console.WriteLine(oToolbars.RenderDropDowns(oDropDowns, "Body", "images/"))
    End Sub

End Module
