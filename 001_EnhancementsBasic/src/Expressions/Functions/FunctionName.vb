Imports Enhancements.Basic.Expressions.Functions

Namespace Expressions.Functions
''' <summary>Represents a function name.</summary>
<System.Diagnostics.DebuggerStepThrough>
Public NotInheritable Class FunctionName
	Inherits Token

#Region "Constructors / Destructors"
	
	''' <summary>Creates a new instance of the <see cref="FunctionName"/>
	''' class, for the specified 
	''' <paramref name="_expression"/> (the whole expression that is 
	''' about to be parsed) and the <paramref name="_function"/> to which the name refers.</summary>
	''' <param name="_expression">Represents the whole expression that is 
	''' about to be parsed.</param>
	''' <param name="_expressionBeginIndex">Represents the position, in 
	''' <paramref name="_expression"/>, where the 
	''' <see cref="Token"/> begins.</param>
	''' <param name="_expressionEndIndex">Represents the position, in 
	''' <paramref name="_expression"/>, where the 
	''' <see cref="Token"/> ends.</param>
	''' <param name="_function">Represents the <see cref="Functions.Function"/> to which the name refers.</param>
	Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, _
		ByVal _expressionEndIndex As Integer, ByVal _function As [Function])
		
		' Instances are created only by __Parse, after it confirms that the name occurs at the
		' begin index.
		Call MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex)
		
		Me.Function = _function
		
	End Sub
	
#End Region
	
#Region "Properties"
	
	''' <summary>Represents the <see cref="Function"/> parsed.</summary>
	Public Property [Function]() As [Function]
		<System.Diagnostics.DebuggerStepThrough> Get
			Return Me.__Function
		End Get
		Private Set(ByVal _value As [Function])
			Assert.IsNullNot(_value, "Function._value", True)
			Me.__Function = _value
		End Set
	End Property
	Private __Function As [Function] = Nothing
	
#End Region
	
#Region "Methods"
	
	''' <summary>Parses an expression that starts with a function name 
	''' of a given <see cref="Function"/>, starting with the character at the 
	''' given <paramref name="_expressionBeginIndex"/> position.</summary>
	''' <remarks>The returned value contains the Name of the <see cref="Function"/>.</remarks>
	''' <param name="_expression">Represents the expression to parse.</param>
	''' <param name="_expressionBeginIndex">Points to the first character of the expression 
	''' <paramref name="_expressionBeginIndex"/>.</param>
	''' <param name="_function">Function to search.</param>		
	''' <returns>If an error occurs, the returned value is a <see cref="FunctionNameParseException"/> exception that contains the
	''' details of the error. Otherwise, the returned object is a valid <see cref="FunctionName"/>.</returns>
	Private Overloads Shared Function __Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, _
		ByVal _function As [Function]) As Object
		
		' Returns either a FunctionName or an unthrown FunctionNameParseException as Object. This
		' lets ___Parse and ___TryParse share one path, and the try form does not need to throw on
		' a mismatch.
		Dim _returnValue As Object = Nothing
		' AndAlso short-circuits, so the null and range checks run before Length and Substring are
		' used. Substring would otherwise fail on an index outside the string.
		If Assert.IsNullNot(_expression, "_expression", False) AndAlso _
			Assert.IsEmptyNot(_expression, "_expression", False) AndAlso _
				Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False) AndAlso _
					___Texts.StartsWith(_expression.Substring(_expressionBeginIndex), _function.Name) Then
			' The end index is inclusive. At begin 2 with the name Day (length 3), the token spans
			' positions 2 to 4.
			_returnValue = New FunctionName(_expression, _expressionBeginIndex, _
				_expressionBeginIndex + _function.Name.Length - 1, _function)
		End If
		' Any failed guard yields an exception positioned at the requested begin index. This
		' includes an empty expression or an index past the end.
		If Assert.IsNull(_returnValue, "_returnValue", False) Then
			_returnValue = FunctionNameParseException.___Create(_expression, _expressionBeginIndex)
		End If
		Return _returnValue
		
	End Function
	
	''' <summary>Parses an expression that starts with a function name 
	''' of a given <see cref="Function"/>, starting with the character at the 
	''' given <paramref name="_expressionBeginIndex"/> position.</summary>
	''' <remarks>The returned value contains the Name of the <see cref="Function"/>.</remarks>
	''' <param name="_expression">Represents the expression to parse.</param>
	''' <param name="_expressionBeginIndex">Points to the first character of the expression 
	''' <paramref name="_expressionBeginIndex"/>.</param>
	''' <param name="_function">Function to search.</param>
	''' <returns>If the parse is successful, this method returns a <see cref="FunctionName"/>. 
	''' Otherwise, the method throws a <see cref="FunctionNameParseException"/> exception that contains the
	''' details of the error 				
	''' (position and reason of error).</returns>
	Friend Overloads Shared Function ___Parse(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, _
		ByVal _function As [Function]) As FunctionName
		
		Dim _returnValue As Object = FunctionName.__Parse(_expression, _expressionBeginIndex, _function)
		If Assert.IsOfType(_returnValue, "_returnValue", GetType(FunctionNameParseException), False) Then
			' ___Throw raises the exception, so the cast below runs only when parsing succeeded.
			FunctionNameParseException.___Throw(CType(_returnValue, FunctionNameParseException))
		End If
		' __Parse returns only a FunctionName or the exception, so this cast cannot meet another
		' type.
		Return CType(_returnValue, FunctionName)
		
	End Function
	
	''' <summary>Parses an expression that starts with a function name 
	''' of a given <see cref="Function"/>, starting with the character at the 
	''' given <paramref name="_expressionBeginIndex"/> position.</summary>	
	''' <remarks>The returned value contains the Name of the <see cref="Function"/>.</remarks>
	''' <param name="_expression">Represents the expression to parse.</param>
	''' <param name="_expressionBeginIndex">Points to the first character of the expression 
	''' <paramref name="_expressionBeginIndex"/>.</param>
	''' <param name="_function">Function to search.</param>
	''' <param name="_result">When the method returns True, this <paramref name="_result"/> contains 
	''' a <see cref="FunctionName"/> object that represents the parsed value. When the method 
	''' returns False, <paramref name="_result"/> is set to Nothing.</param>
	''' <returns>If the method is successful, it returns True. 
	''' If the conversion fails, it returns False. A return value of False indicates that the 
	''' <paramref name="_expression"/> is not a valid function name representation.</returns>
	Friend Overloads Shared Function ___TryParse(ByVal _expression As String, _
		ByVal _expressionBeginIndex As Integer, _
		ByVal _function As [Function], ByRef _result As [FunctionName]) As Boolean
		
		Dim _returnValue As Boolean = False
		Dim _dummy As Object = FunctionName.__Parse(_expression, _expressionBeginIndex, _function)
		' A mismatch is reported only through the False return, and the exception object is
		' discarded.
		If Assert.IsOfType(_dummy, "_dummy", GetType(FunctionNameParseException), False) Then
			_result = Nothing
			_returnValue = False
		Else
			_result = CType(_dummy, [FunctionName])
			_returnValue = True
		End If
		Return _returnValue
		
	End Function
	
	''' <see cref="Token.ToRepresentation"/>
	Public Overrides Function ToRepresentation() As String
		' The token is represented by the function's Name, not by the matched source text.
		Dim _result As String = Me.Function.Name
		Return _result
	End Function
	
#End Region
	
End Class
End Namespace
