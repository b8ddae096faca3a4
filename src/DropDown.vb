''' <summary>
''' Describes one drop-down list: its name, a block of Javascript source, the name of the Javascript
''' function to call when a choice is made, its entries, and a visibility flag. Entries live in a
''' two-row string array, with names in row 0 and the matching values in row 1. Either constructor
''' leaves the list visible.
''' </summary>
Public Class DropDown

#Region " Properties "
	Private _Name As String
	Private _Javascript As String
	Private _JSCall As String
	''' <summary>
	''' Indexed as (row, column), so column i of both rows together forms one entry.
	''' </summary>
	Private _Items As String(,)
	Private _State As Boolean

	<System.ComponentModel.Description("DropDown Name")> _
	Public Property [Name]() As String
		Get
			Return _Name
		End Get
		Set(ByVal Value As String)
			_Name = Value
		End Set
	End Property

	<System.ComponentModel.Description("Javascript function name to call when DropDown is clicked")> _
	Public Property [JSCall]() As String
		Get
			Return _JSCall
		End Get
		Set(ByVal Value As String)
			_JSCall = Value
		End Set
	End Property

	<System.ComponentModel.Description("Javascript function for the DropDown")> _
	Public Property [Javascript]() As String
		Get
			Return _Javascript
		End Get
		Set(ByVal Value As String)
			_Javascript = Value
		End Set
	End Property

	<System.ComponentModel.Description("String array with the names and values of the DropDown")> _
	Public Property [Items]() As String(,)
		Get
			Return _Items
		End Get
		Set(ByVal Value As String(,))
			_Items = Value
		End Set
	End Property

	<System.ComponentModel.Description("Visibility state of the DropDown")> _
	Public Property [State]() As Boolean
		Get
			Return _State
		End Get
		Set(ByVal Value As Boolean)
			_State = Value
		End Set
	End Property
#End Region

#Region " Constructor "
	Public Sub New(ByVal sName As String, ByVal sJavascript As String, ByVal sJSCall As String, ByVal aItems As String(,))
		_Name = sName
		_Javascript = sJavascript
		_JSCall = sJSCall
		_Items = aItems
		_State = True
	End Sub
	''' <summary>
	''' Zips two parallel arrays into the two-row form; for names {"A","B"} and values {"a","b"},
	''' column 1 becomes ("B","b"). Unequal lengths throw before any field is set.
	''' </summary>
	Public Sub New(ByVal sName As String, ByVal sJavascript As String, ByVal sJSCall As String, ByVal aNames As String(), ByVal aValues As String())
		If aNames.Length = aValues.Length Then
			Dim aItems(1, aNames.Length - 1) As String
			For iCount As Integer = 0 To aNames.Length - 1
				aItems(0, iCount) = aNames(iCount)
				aItems(1, iCount) = aValues(iCount)
			Next
			_Name = sName
			_Javascript = sJavascript
			_JSCall = sJSCall
			_Items = aItems
			_State = True
		Else
			Throw New Exception("String() arrays must have the same length")
		End If
	End Sub
#End Region

End Class
