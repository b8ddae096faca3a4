' Keeps an ordered collection of named toolbars, each listing the names of button or drop-down
' items, and turns the visible ones into HTML and script fragments. The constructor seeds seven
' toolbars. The Add overloads append more, checking the name against the collection and, where
' given, each item against a Buttons or DropDowns collection. Every AddItem overload funnels into
' the string-based AddItem, which checks the item kind against the toolbar's IsDropDown flag and
' grows its array through AddToToolbar. The render methods and GetJavascript walk toolbars in List
' order, and emit an item only when both the toolbar and the matched item have State True.
Imports System.ComponentModel

#Region "Toolbars Class"
Public Class Toolbars
    Inherits System.Collections.CollectionBase
    ''' <summary>
    ''' Forwards to the string indexer using the enum member's name, so it only reaches toolbars
    ''' whose Name equals that member name, such as the seven seeded in the constructor.
    ''' </summary>
    <Description("Visibility state of the Toolbar")> Default Public Property [ToolbarState](ByVal oTBName As ToolbarTypes) As Boolean
            Get
                Return Me(oTBName.ToString())
            End Get
            Set(ByVal Value As Boolean)
                Me(oTBName.ToString()) = Value
            End Set
        End Property
    ''' <summary>
    ''' Linear scan where the first toolbar with a matching Name wins. For an unknown name the
    ''' getter falls out of the loop and returns the Boolean default False, and the setter changes
    ''' nothing.
    ''' </summary>
    <Description("Visibility state of the Toolbar")> Default Public Property [ToolbarState](ByVal sName As String) As Boolean
            Get
                Dim TB As Toolbar
                For Each TB In List
                    If sName = TB.Name Then
                        Return TB.State
                    End If
                Next
            End Get
            Set(ByVal Value As Boolean)
                Dim TB As Toolbar
                For Each TB In List
                    If sName = TB.Name Then
                        TB.State = Value
                        Exit Property
                    End If
                Next
            End Set
        End Property

        ''' <summary>
        ''' Member names double as toolbar names through ToString, so renaming a member stops it
        ''' from finding the seeded toolbar of the old name.
        ''' </summary>
        Public Enum ToolbarTypes
            Advanced
            Dynamic
            Extended
            File
            Format
            Help
            Text
        End Enum


    ''' <summary>
    ''' Every Toolbar starts with State True, so all seven are visible until changed. Only Advanced
    ''' and Dynamic are drop-down toolbars, and the order added here is the order they render in.
    ''' </summary>
    Public Sub New()
            List.Add(New Toolbar("Format", New String() {"Bold", "Italic", "Underline", _
                                                        "LeftJustify", "CenterJustify", "RightJustify", _
                                                         "OrderedList", "UnOrderedList", "Indent", "Outdent", _
                                                         "FontColor", "FontColorAdvanced", "Highlight", "HighlightAdvanced", "RemoveFormat"}, False))
            List.Add(New Toolbar("File", New String() {"Save", "Print"}, False))
            List.Add(New Toolbar("Text", New String() {"Copy", "Cut", "Paste", "Undo", "Redo"}, False))
            List.Add(New Toolbar("Advanced", New String() {"Font", "FontSize", "SpecialCharacters", "Formatting"}, True))
            List.Add(New Toolbar("Dynamic", New String() {"Date", "Time"}, True))
            List.Add(New Toolbar("Extended", New String() {"Superscript", "Subscript", "Strikethrough", "Image", "ImageAdvanced", "FlashMovie", "Hyperlink", "Unlink", "HorizontalRule", "Table"}, False))
            List.Add(New Toolbar("Help", New String() {"Help"}, False))
        End Sub
#Region "Methods"
    ''' <summary>
    ''' Each enum value is turned into its name and must already exist in oButtons, otherwise an
    ''' exception is thrown before List.Add, so a bad entry leaves the collection unchanged. An
    ''' empty array gives sButtons bounds 0 to -1, a zero-length array, so a toolbar with no items
    ''' is added.
    ''' </summary>
    Public Sub Add(ByVal sName As String, ByVal aButtons() As Buttons.ButtonTypes, ByRef oButtons As Buttons)
            If ContainsItem(sName) Then Throw New Exception("Cannot add a toolbar with an existing name - " & sName)
            If aButtons Is Nothing Then Throw New Exception("Cannot add a toolbar with Null array")
            Dim iIndex As Integer
            Dim sButtons(aButtons.Length - 1) As String
            For iIndex = 0 To aButtons.Length - 1
                If oButtons.ContainsItem(aButtons(iIndex).ToString) Then
                    sButtons(iIndex) = aButtons(iIndex).ToString()
                Else
                    Throw New Exception("Button does not exist - " & aButtons(iIndex).ToString)
                End If
            Next
            List.Add(New Toolbar(sName, sButtons, False))
        End Sub
        ''' <summary>
        ''' Same checks as the button overload, but names are validated against oDropDowns and the
        ''' new toolbar is flagged IsDropDown True.
        ''' </summary>
        Public Sub Add(ByVal sName As String, ByVal aDropDowns() As DropDowns.DropDownTypes, ByRef oDropDowns As DropDowns)
            If ContainsItem(sName) Then Throw New Exception("Cannot add a toolbar with an existing name - " & sName)
            If aDropDowns Is Nothing Then Throw New Exception("Cannot add a toolbar with Null array")
            Dim iIndex As Integer
            Dim sDropDowns(aDropDowns.Length - 1) As String
            For iIndex = 0 To aDropDowns.Length - 1
                If oDropDowns.ContainsItem(aDropDowns(iIndex).ToString) Then
                    sDropDowns(iIndex) = aDropDowns(iIndex).ToString()
                Else
                    Throw New Exception("DropDown does not exist - " & aDropDowns(iIndex).ToString)
                End If
            Next
            List.Add(New Toolbar(sName, sDropDowns, True))
        End Sub
        ''' <summary>
        ''' Item names are not validated here, and the rendering loops silently skip any name that
        ''' has no match.
        ''' </summary>
        Public Sub Add(ByVal sName As String, ByVal aButtons() As String, ByVal bIsDropDown As Boolean)
            If ContainsItem(sName) Then Throw New Exception("Cannot add a toolbar with an existing name - " & sName)
            If aButtons Is Nothing Then Throw New Exception("Cannot add a toolbar with Null array")
            List.Add(New Toolbar(sName, aButtons, bIsDropDown))
        End Sub
        ''' <summary>
        ''' Only the name is checked, and the caller's Toolbar object itself is stored, so later
        ''' changes the caller makes to it show in this collection.
        ''' </summary>
        Public Sub Add(ByVal oToolbar As Toolbar)
            If ContainsItem(oToolbar.Name) Then Throw New Exception("Cannot add a toolbar with an existing name - " & oToolbar.Name)
            List.Add(oToolbar)
        End Sub


    ''' <summary>
    ''' Grows the matching toolbar's array by one, because New String(n) {} has upper bound n. For
    ''' example, with 2 items NewItems has indexes 0 to 2, the old items fill 0 and 1, and sItem
    ''' goes to 2.
    ''' </summary>
    Private Sub AddToToolbar(ByVal sName As String, ByVal sItem As String)
        Dim iIndex As Integer
            For iIndex = 0 To List.Count - 1
                Dim TB As Toolbar = CType(List.Item(iIndex), Toolbar)
                If TB.Name = sName Then
                    Dim NewItems As String() = New String(TB.Items.Length) {}
                    TB.Items.CopyTo(NewItems, 0)
                    NewItems(NewItems.Length - 1) = sItem
                    TB.Items = NewItems
                    List.Item(iIndex) = TB
                End If
            Next
        End Sub
        'Enum Based
        Public Sub AddItem(ByVal oName As ToolbarTypes, ByVal sItem As String, ByRef oButtons As Buttons, ByRef oDropDowns As DropDowns)
            ' This and the next four overloads only convert enum arguments to names and forward
            ' them, so all validation stays in the string-based AddItem.
            AddItem(oName.ToString(), sItem, oButtons, oDropDowns)
        End Sub
        Public Sub AddItem(ByVal strTName As String, ByVal oItem As Buttons.ButtonTypes, ByRef oButtons As Buttons, ByRef oDropDowns As DropDowns)
            AddItem(strTName, oItem.ToString(), oButtons, oDropDowns)
        End Sub
        Public Sub AddItem(ByVal oName As ToolbarTypes, ByVal oItem As Buttons.ButtonTypes, ByRef oButtons As Buttons, ByRef oDropDowns As DropDowns)
            AddItem(oName.ToString(), oItem.ToString(), oButtons, oDropDowns)
        End Sub
        Public Sub AddItem(ByVal strTName As String, ByVal oItem As DropDowns.DropDownTypes, ByRef oButtons As Buttons, ByRef oDropDowns As DropDowns)
            AddItem(strTName, oItem.ToString(), oButtons, oDropDowns)
        End Sub
        Public Sub AddItem(ByVal oName As ToolbarTypes, ByVal oItem As DropDowns.DropDownTypes, ByRef oButtons As Buttons, ByRef oDropDowns As DropDowns)
            AddItem(oName.ToString(), oItem.ToString(), oButtons, oDropDowns)
        End Sub

        ''' <summary>
        ''' Checks in this order: the item must exist in either collection, then the named toolbar
        ''' must exist, and then the item must be of that toolbar's kind. For example, an item known
        ''' only to oButtons added to Advanced throws "not of type DropDown". Duplicates are not
        ''' rejected, so adding an existing item appends a second copy that renders twice.
        ''' </summary>
        Public Sub AddItem(ByVal sName As String, ByVal sItem As String, ByRef oButtons As Buttons, ByRef oDropDowns As DropDowns)
            If oButtons.ContainsItem(sItem) Or oDropDowns.ContainsItem(sItem) Then
                For Each TB As Toolbar In List
                    If TB.Name = sName Then
                        If TB.IsDropDown Then
                            If oDropDowns.ContainsItem(sItem) Then
                                AddToToolbar(sName, sItem)
                            Else
                                Throw New Exception("Item is not of type DropDown - " & sItem)
                            End If
                        Else
                            If oButtons.ContainsItem(sItem) Then
                                AddToToolbar(sName, sItem)
                            Else
                                Throw New Exception("Item is not of type Button - " & sItem)
                            End If
                        End If
                        ' Stops after the first toolbar with this name, so reaching the throw
                        ' below means no toolbar matched.
                        Exit Sub
                    End If
                Next
                Throw New Exception("Toolbar does not exist - " & sName)
            Else
                Throw New Exception("Item being added does not exist - " & sItem)
            End If
        End Sub
        ''' <summary>
        ''' Linear name scan that the Add overloads use to keep toolbar names unique.
        ''' </summary>
        Public Function ContainsItem(ByVal sName As String) As Boolean
            For Each TB As Toolbar In List
                If TB.Name = sName Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' For each visible drop-down toolbar, emits each item's HTML in item order and puts a
        ''' separator image before every toolbar but the first. With Advanced and Dynamic visible,
        ''' the output is Advanced's drop-downs, a separator, then Dynamic's. If nothing is visible,
        ''' the result is an empty string.
        ''' </summary>
        Public Function RenderDropDowns(ByRef oDropDowns As DropDowns, ByVal sID As String, ByVal sFileLocationButtons As String) As String
            Dim DD As DropDown
            Dim sbToolbar As New System.Text.StringBuilder()
            Dim bFirstTB As Boolean = True

            For Each TB As Toolbar In List
                If TB.State And TB.IsDropDown Then
                    If bFirstTB Then
                        bFirstTB = False
                    Else
                        ' The separator path is plain concatenation, so sFileLocationButtons needs
                        ' its trailing path separator, as in "images/" giving
                        ' "images/separator.gif".
                        sbToolbar.Append(" " & "<img src=""" & sFileLocationButtons & "separator.gif" & """> ")
                    End If

                    For Each sDD As String In TB.Items
                        For Each DD In oDropDowns
                            ' Both branches leave the inner loop at the first DropDown with this
                            ' name. A hidden one therefore suppresses the item, and later entries
                            ' with the same name are never considered.
                            If DD.Name = sDD Then
                                If DD.State Then
                                    sbToolbar.Append(oDropDowns.GetDropDownHTML(sDD, sID))
                                    Exit For
                                Else
                                    Exit For
                                End If
                            End If
                        Next
                    Next
                End If
            Next
            Return sbToolbar.ToString()
        End Function


        ''' <summary>
        ''' Same walk as RenderDropDowns but with no separators between toolbars.
        ''' </summary>
        Public Function RenderDropDownsText(ByRef oDropDowns As DropDowns, ByVal sID As String, ByVal sFileLocationButtons As String) As String
            Dim DD As DropDown
            Dim sbToolbar As New System.Text.StringBuilder()

            For Each TB As Toolbar In List
                If TB.State And TB.IsDropDown Then

                    For Each sDD As String In TB.Items
                        For Each DD In oDropDowns
                            If DD.Name = sDD Then
                                If DD.State Then
                                    sbToolbar.Append(oDropDowns.GetDropDownHTML(sDD, sID))
                                    Exit For
                                Else
                                    Exit For
                                End If
                            End If
                        Next
                    Next
                End If
            Next
            Return sbToolbar.ToString()
        End Function




        ''' <summary>
        ''' Text form of the button toolbars: visible non-drop-down toolbars only, first name match
        ''' decides, and there are no separators.
        ''' </summary>
        Public Function RenderButtonsText(ByRef oButtons As Buttons, ByVal sID As String) As String
            Dim BT As Button
            Dim sbToolbar As New System.Text.StringBuilder()

            For Each TB As Toolbar In List
                If TB.State And Not TB.IsDropDown Then
                    For Each sButton As String In TB.Items
                        For Each BT In oButtons
                            If BT.Name = sButton Then
                                If BT.State Then
                                    sbToolbar.Append(oButtons.GetTextButtonHTML(sButton, sID))
                                    Exit For
                                Else
                                    Exit For
                                End If
                            End If
                        Next
                    Next
                End If
            Next
            Return sbToolbar.ToString()
        End Function

        ''' <summary>
        ''' Image form of the button toolbars: separators go between toolbars as in RenderDropDowns,
        ''' and the file location and background colour are passed to each button's HTML.
        ''' </summary>
        Public Function RenderButtonsImage(ByRef oButtons As Buttons, ByVal sID As String, ByVal sFileLocationButtons As String, ByVal oBGColor As System.Drawing.Color) As String
            Dim BT As Button
            Dim sbToolbar As New System.Text.StringBuilder()
            Dim bFirstTB As Boolean = True

            For Each TB As Toolbar In List
                If TB.State And Not TB.IsDropDown Then

                    If bFirstTB Then
                        bFirstTB = False
                    Else
                        sbToolbar.Append(" " & "<img src=""" & sFileLocationButtons & "separator.gif" & """> ")
                    End If

                    For Each sButton As String In TB.Items
                        For Each BT In oButtons
                            If BT.Name = sButton Then
                                If BT.State Then
                                    sbToolbar.Append(oButtons.GetImageButtonHTML(sButton, sFileLocationButtons, sID, oBGColor))
                                    Exit For
                                Else
                                    Exit For
                                End If
                            End If
                        Next
                    Next
                End If
            Next
            Return sbToolbar.ToString()
        End Function
        ''' <summary>
        ''' Fills the caller's hashtable with script keyed by item name, for visible items on
        ''' visible toolbars of either kind. Entries accumulate across calls because the table
        ''' belongs to the caller.
        ''' </summary>
        Public Sub GetJavascript(ByRef oJSFunctions As Collections.Hashtable, ByRef oDropDowns As DropDowns, ByRef oButtons As Buttons)
            For Each TB As Toolbar In List
                If TB.State Then
                    If TB.IsDropDown = True Then
                        For Each sDD As String In TB.Items
                            For Each DD As DropDown In oDropDowns
                                If DD.Name = sDD Then
                                    If DD.State Then
                                        ' Hashtable.Add throws on a duplicate key, and the same
                                        ' item can sit on several toolbars or already be present
                                        ' from an earlier call, so the first entry is kept.
                                        If Not oJSFunctions.ContainsKey(DD.Name) Then
                                            oJSFunctions.Add(DD.Name, DD.Javascript)
                                        End If
                                        Exit For
                                    Else
                                        Exit For
                                    End If
                                End If
                            Next
                        Next
                    Else
                        For Each sButton As String In TB.Items
                            For Each BT As Button In oButtons
                                If BT.Name = sButton Then
                                    If BT.State Then
                                        If Not oJSFunctions.ContainsKey(BT.Name) Then
                                            oJSFunctions.Add(BT.Name, BT.Javascript)
                                        End If
                                        Exit For
                                    Else
                                        Exit For
                                    End If
                                End If
                            Next
                        Next
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Hides every toolbar, so all render methods return empty strings until toolbars are
        ''' re-enabled, for example through the indexer.
        ''' </summary>
        Public Sub DisableToolbars()
            Dim TB As Toolbar
            For Each TB In List
                TB.State = False
            Next
        End Sub


#End Region
    End Class
#End Region


#Region "Toolbar Class"

    ''' <summary>
    ''' Plain holder for one toolbar's name, item names, visibility and kind.
    ''' </summary>
    Public Class Toolbar
    Private _Name As String
    Private _Items() As String
    Private _State As Boolean
    Private _IsDropDown As Boolean

    Public Sub New(ByVal sName As String, ByVal aItems() As String, ByVal bIsDropDown As Boolean)
        _Name = sName
        ' Keeps the caller's array itself rather than a copy, which is why AddToToolbar swaps in a
        ' new array instead of resizing.
        _Items = aItems
        _State = True
        _IsDropDown = bIsDropDown
    End Sub

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Public Property Items() As String()
        Get
            Return _Items
        End Get
        Set(ByVal Value As String())
            _Items = Value
        End Set
    End Property

    Public Property State() As Boolean
        Get
            Return _State
        End Get
        Set(ByVal Value As Boolean)
            _State = Value
        End Set
    End Property

    Public Property IsDropDown() As Boolean
        Get
            Return _IsDropDown
        End Get
        Set(ByVal Value As Boolean)
            _IsDropDown = Value
        End Set
    End Property

End Class
#End Region
