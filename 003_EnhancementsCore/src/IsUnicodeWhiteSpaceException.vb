''' <summary>
''' Represents errors that occur when a character is not a Unicode White Space (TABULATION, LINE FEED, LINE TABULATION,
''' FORM FEED, CARRIAGE RETURN, SPACE, NO-BREAK SPACE, OGHAM SPACE MARK, EN QUAD, EM QUAD, EN SPACE, EM SPACE,
''' THREE-PER-EM SPACE, FOUR-PER-EM SPACE, SIX-PER-EM SPACE, FIGURE SPACE, PUNCTUATION SPACE, THIN SPACE, HAIR SPACE,
''' LINE SEPARATOR, PARAGRAPH SEPARATOR, NARROW NO-BREAK SPACE, MEDIUM MATHEMATICAL SPACE, IDEOGRAPHIC SPACE).
''' Use this class only in conjunction with the 'Enhancements.Core.Assert' class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsUnicodeWhiteSpaceException
	Inherits AssertException

#Region "        Constructors"
	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	''' <param name="_object">Value of the ObjectName parameter.</param>
	Friend Sub New(ByVal _objectName As String, ByVal _object As Char)
		' A Char is a single UTF-16 code unit, so a character outside the Basic Multilingual
		' Plane cannot be held here whole.
		MyBase.New(_objectName)
		Me.Object = _object
	End Sub
#End Region

#Region "        Properties"
	''' <summary>
	''' Gets the value of the ObjectName parameter.
	''' </summary>
	''' <returns>ObjectName parameter.</returns>
	Public Property [Object]() As Char
		Private Set(ByVal value As Char)
			__Object = value
		End Set
		Get
			Return __Object
		End Get
	End Property
	''' <summary>
	''' The constructor always overwrites this space default, so a space here means a space was
	''' actually passed in.
	''' </summary>
	Private __Object As Char = " "c
#End Region

End Class
