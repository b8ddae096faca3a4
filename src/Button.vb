''' <summary>
''' Holds the settings for one button: a name, an image, alternate text, a block of Javascript
''' source, the name of the Javascript function to call on click, and a visibility flag. Each value
''' sits in a private field behind a plain read-write property carrying a component description.
''' Nothing is validated or derived, so callers can set any value, including Nothing, at any time.
''' </summary>
Public Class Button

#Region " Properties "
	Private _Name As String
	Private _Image As String
	Private _ImageAlt As String
	Private _Javascript As String
	Private _JSCall As String
	Private _State As Boolean

	<System.ComponentModel.Description("Button name")> _
	Public Property [Name]() As String
		Get
			Return _Name
		End Get
		Set(ByVal Value As String)
			_Name = Value
		End Set
	End Property

	<System.ComponentModel.Description("Image used for the button")> _
	Public Property [Image]() As String
		Get
			Return _Image
		End Get
		Set(ByVal Value As String)
			_Image = Value
		End Set
	End Property

	<System.ComponentModel.Description("Alternate Text used for the button")> _
	Public Property [AlternateText]() As String
		Get
			Return _ImageAlt
		End Get
		Set(ByVal Value As String)
			_ImageAlt = Value
		End Set
	End Property

	<System.ComponentModel.Description("Javascript function for the button")> _
	Public Property [Javascript]() As String
		Get
			Return _Javascript
		End Get
		Set(ByVal Value As String)
			_Javascript = Value
		End Set
	End Property

	<System.ComponentModel.Description("Javascript function name to call when button is clicked")> _
	Public Property [JSCall]() As String
		Get
			Return _JSCall
		End Get
		Set(ByVal Value As String)
			_JSCall = Value
		End Set
	End Property

	<System.ComponentModel.Description("Visibility state of the button")> _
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
	''' <summary>
	''' Copies each argument into its field unchanged and sets State to True, so a newly built
	''' button starts visible until something clears its State.
	''' </summary>
	Public Sub New(ByVal sName As String, ByVal sImage As String, ByVal sAlternateText As String, ByVal sJavascript As String, ByVal sJSCall As String)
		_Name = sName
		_Image = sImage
		_ImageAlt = sAlternateText
		_Javascript = sJavascript
		_JSCall = sJSCall
		_State = True
	End Sub
#End Region
End Class
