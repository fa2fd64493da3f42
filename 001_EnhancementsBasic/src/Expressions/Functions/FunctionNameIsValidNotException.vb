Namespace Expressions.Functions
''' <summary>Represents the exception that is thrown when the <see cref="Function"/>'s 
''' <see cref="Function.Name"/> is not valid.</summary>
<System.Serializable>
<System.Diagnostics.DebuggerStepThrough>
Public NotInheritable Class FunctionNameIsValidNotException : Inherits Exception

#Region "Constructors / Destructors"

	''' <summary>Creates a new instance of the 
	''' <see cref="FunctionNameIsValidNotException"/> class, with a specified error 
	''' <paramref name="_name"/> and references to the inner exception that is the cause of this 
	''' exception. This constructor must be used when the exception is due to a specific 
	''' <paramref name="_innerException"/>.</summary>
	''' <param name="_name">Value of the invalid name.</param>
	''' <param name="_innerException">Value that identifies the reason for the 
	''' occurrence of the current <see cref="FunctionNameIsValidNotException"/>.</param>
	Private Sub New(ByVal _name As String, ByVal _innerException As System.Exception)

		' The cause is kept as InnerException. The rejected name is stored separately, even when
		' it is Nothing.
		Call MyBase.New(_innerException)

		Me.Name = _name

	End Sub

#End Region

#Region "Properties"

	''' <summary>The invalid name value.</summary>
	Public Property Name() As String
		<System.Diagnostics.DebuggerStepThrough> Get
			Return Me.__Name
		End Get
		Private Set(ByVal _value As String)

			Me.__Name = _value
		End Set
	End Property
	Private __Name As String = Nothing

#End Region

#Region "Methods"

	''' <summary>Throws a new <see cref="FunctionNameIsValidNotException"/> exception 
	''' due to a <paramref name="_name"/> value that has been recognized as invalid.</summary>
	''' <param name="_name">Value of the invalid name.</param>
	''' <param name="_innerException">Value that identifies the reason for the 
	''' occurrence of the new <see cref="FunctionNameIsValidNotException"/>.</param>
	Friend Shared Sub ___Throw(ByVal _name As String, ByVal _innerException As System.Exception)

		' The constructor is private, so this method is the only way to raise this exception. It
		' never returns normally.
		Dim _exceptionImpl As New FunctionNameIsValidNotException(_name, _innerException)

		Throw _exceptionImpl

	End Sub

#End Region

End Class
End Namespace
