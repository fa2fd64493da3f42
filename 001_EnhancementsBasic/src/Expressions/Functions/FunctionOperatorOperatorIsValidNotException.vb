Namespace Expressions.Functions
''' <summary>Represents the exception that is thrown when the <see cref="FunctionOperator"/>'s 
''' <see cref="FunctionOperator.Operator"/> is not valid.</summary>
<System.Serializable>
<System.Diagnostics.DebuggerStepThrough>
Public NotInheritable Class FunctionOperatorOperatorIsValidNotException : Inherits Exception
	
#Region "Constructors / Destructors"

	''' <summary>Creates a new instance of the 
	''' <see cref="FunctionOperatorOperatorIsValidNotException"/> class, with an 
	''' invalid <paramref name="_type"/> and 
	''' references to the inner exception that is the cause of this 
	''' exception. This constructor must be used when the exception is due to a specific 
	''' <paramref name="_innerException"/>.</summary>
	''' <param name="_type">Value of the invalid <see cref="FunctionOperator.Operator"/>.</param>
	''' <param name="_innerException">Value that identifies the reason for the 
	''' occurrence of the current <see cref="FunctionOperatorOperatorIsValidNotException"/>.</param>
	Private Sub New(ByVal _type As System.Type, ByVal _innerException As System.Exception)

		' The cause goes to InnerException. Type holds the rejected operator type, which is
		' Nothing when the failure was a missing type.
		Call MyBase.New(_innerException)

		Me.Type = _type

	End Sub

#End Region

#Region "Properties"

	''' <summary>The invalid <see cref="FunctionOperator.Operator"/>.</summary>
	Public Property Type() As System.Type
		<System.Diagnostics.DebuggerStepThrough> Get
			Return Me.__Type
		End Get
		Private Set(ByVal _value As System.Type)

			Me.__Type = _value
		End Set
	End Property
	Private __Type As System.Type = Nothing

#End Region

#Region "Methods"

	''' <summary>Throws a new <see cref="FunctionOperatorOperatorIsValidNotException"/> exception 
	''' due to a <paramref name="_type"/> value that has been recognized as invalid.</summary>
	''' <param name="_type">Value of the invalid <see cref="FunctionOperator.Operator"/>.</param>
	''' <param name="_innerException">Value that identifies the reason for the 
	''' occurrence of the new <see cref="FunctionOperatorOperatorIsValidNotException"/>.</param>
	Friend Shared Sub ___Throw(ByVal _type As System.Type, ByVal _innerException As System.Exception)

		' The constructor is private, so instances come only from this method. The method always
		' throws and never returns normally.
		Dim _exceptionImpl As New FunctionOperatorOperatorIsValidNotException(_type, _innerException)

		Throw _exceptionImpl

	End Sub

#End Region

End Class
End Namespace
