Namespace Expressions.Functions
''' <summary>Represents the exception that is thrown when the <see cref="Function"/>'s 
''' <see cref="Function.Operator"/> is not valid.</summary>
<System.Serializable>
<System.Diagnostics.DebuggerStepThrough>
Public NotInheritable Class FunctionOperatorIsValidNotException : Inherits Exception

#Region "Constructors / Destructors"

	''' <summary>Creates a new instance of the 
	''' <see cref="FunctionOperatorIsValidNotException"/> class, with a 
	''' <paramref name="_operator"/> invalid and 
	''' references to the inner exception that is the cause of this 
	''' exception. This constructor must be used when the exception is due to a specific 
	''' <paramref name="_innerException"/>.</summary>
	''' <param name="_operator">Value of the invalid <see cref="FunctionOperator"/>.</param>
	''' <param name="_innerException">Value that identifies the reason for the 
	''' occurrence of the current <see cref="FunctionOperatorIsValidNotException"/>.</param>
	Private Sub New(ByVal _operator As FunctionOperator, ByVal _innerException As System.Exception)

		' The cause goes to InnerException. The offending FunctionOperator is kept, so its
		' Operator and Priority can be inspected.
		Call MyBase.New(_innerException)

		Me.Operator = _operator

	End Sub

#End Region

#Region "Properties"

	''' <summary>The invalid <see cref="FunctionOperator"/>.</summary>
	Public Property [Operator]() As FunctionOperator
		<System.Diagnostics.DebuggerStepThrough> Get
			Return Me.__Operator
		End Get
		Private Set(ByVal _value As FunctionOperator)

			Me.__Operator = _value
		End Set
	End Property
	Private __Operator As FunctionOperator = Nothing

#End Region

#Region "Methods"

	''' <summary>Throws a new <see cref="FunctionOperatorIsValidNotException"/> exception 
	''' due to a <paramref name="_operator"/> value that has been recognized as invalid.</summary>
	''' <param name="_operator">Value of the invalid <see cref="FunctionOperator"/>.</param>
	''' <param name="_innerException">Value that identifies the reason for the 
	''' occurrence of the new <see cref="FunctionOperatorIsValidNotException"/>.</param>
	Friend Shared Sub ___Throw(ByVal _operator As FunctionOperator, ByVal _innerException As System.Exception)

		' The constructor is private, so instances come only from this method. The method always
		' throws and never returns normally.
		Dim _exceptionImpl As New FunctionOperatorIsValidNotException(_operator, _innerException)

		Throw _exceptionImpl

	End Sub

#End Region

End Class
End Namespace
