''' <summary>
''' Represents errors that occur when a string does not match a specified regular expression.
''' Use this class only in conjunction with the 'Enhancements.Core.Assert' class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsInRegularExpressionException
	Inherits AssertException

#Region "        Constructors"
	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	''' <param name="_object">Value of the ObjectName parameter.</param>
	''' <param name="_objectRegularExpression">Value of the ObjectRegularExpression parameter.</param>
	Friend Sub New(ByVal _objectName As String, ByVal _object As String, ByVal _objectRegularExpression As String)
		' The pattern is kept as a String rather than a compiled Regex, and this class never
		' evaluates it.
		MyBase.New(_objectName)
		Me.Object = _object
		Me.ObjectRegularExpression = _objectRegularExpression
	End Sub
#End Region

#Region "        Properties"
	''' <summary>
	''' Gets the value of the ObjectName parameter.
	''' </summary>
	''' <returns>ObjectName parameter.</returns>
	Public Property [Object]() As String
		Private Set(ByVal value As String)
			' The setters are Private, so only the constructor writes the input and the
			' pattern, and both stay exactly as passed.
			__Object = value
		End Set
		Get
			Return __Object
		End Get
	End Property
	Private __Object As String = Nothing

	''' <summary>
	''' Gets the value of the ObjectRegularExpression parameter.
	''' </summary>
	''' <returns>ObjectRegularExpression parameter.</returns>
	Public Property ObjectRegularExpression() As String
		Private Set(ByVal value As String)
			__ObjectRegularExpression = value
		End Set
		Get
			Return __ObjectRegularExpression
		End Get
	End Property
	''' <summary>
	''' The constructor always replaces this Nothing default, even when Nothing is passed in.
	''' </summary>
	Private __ObjectRegularExpression As String = Nothing
#End Region

End Class
