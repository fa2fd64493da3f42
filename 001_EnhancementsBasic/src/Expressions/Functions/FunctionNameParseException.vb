Namespace Expressions.Functions
''' <summary>Represents the exception that is thrown when parsing a
''' <see cref="FunctionName"/> raised an error.</summary>
<System.Serializable>
<System.Diagnostics.DebuggerStepThrough>
Public NotInheritable Class FunctionNameParseException : Inherits TokenParseException
#Region "Constructors / Destructors"
	
	''' <summary>Creates a new instance of the <see cref="FunctionNameParseException"/> class, 
	''' with a given expression and the position (in characters) of the beginning of 
	''' the parsed value.</summary>
	''' <param name="_expression">Expression from which parse failed.</param>
	''' <param name="_expressionBeginIndex">The position (in characters) of the beginning of 
	''' the parsed value.</param>
	Private Sub New(ByVal _expression As String, _
		ByVal _expressionBeginIndex As Integer)
		
		' The expression and begin index go to the base TokenParseException, which holds the
		' position of the failure.
		Call MyBase.New(_expression, _expressionBeginIndex)
		
	End Sub

#End Region
	
#Region "Methods"
	
	''' <summary>Creates a new instance of the <see cref="FunctionNameParseException"/> class, 
	''' with a given expression and the position (in characters) of the beginning of 
	''' the parsed value.</summary>
	''' <param name="_expression">Expression from which parse failed.</param>
	''' <param name="_expressionBeginIndex">The position (in characters) of the beginning of 
	''' the parsed value.</param>
	''' <returns>The new <see cref="FunctionNameParseException"/>.</returns>
	Friend Shared Function ___Create(ByVal _expression As String, _
		ByVal _expressionBeginIndex As Integer) As FunctionNameParseException

		' Creates the exception without throwing it, so a parse routine can return the failure as
		' a value and decide later whether to throw.
		Dim _result As New FunctionNameParseException(_expression, _expressionBeginIndex)

		Return _result

	End Function
	Friend Shared Sub ___Throw(ByVal _exception As FunctionNameParseException)
		
		' Rejects Nothing before throwing.
		Assert.IsNullNot(_exception, "_exception", True)
		Throw _exception
		
	End Sub
	
#End Region
	
End Class
End Namespace
