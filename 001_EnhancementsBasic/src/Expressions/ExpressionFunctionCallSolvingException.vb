Namespace Expressions
''' <summary>Represents the error that occurs when an expression's function solving failed.</summary>
<Serializable, System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class ExpressionFunctionCallSolvingException
    Inherits Exception

    'Expression
    Private __Expression As Expression = Nothing
    'Function call
    Private __FunctionCall As Functions.FunctionCall = Nothing
    'Parameters
    Private __Parameters As Object() = {}


    ''' <summary>Creates a new instance</summary>
    ''' <param name="_expression">Represents the expression.</param>
    ''' <param name="_functionCall">Represents the function call.</param>
    ''' <param name="_parameters">Represents the parameters.</param>
    ''' <param name="_innerException">Represents the inner exception.</param>
    Private Sub New(ByVal _expression As Expression, ByVal _functionCall As Functions.FunctionCall, ByVal _parameters As Object(), ByVal _innerException As System.Exception)
        ' The constructor is private, so only the Friend ___Throw can create this exception.
        ' Callers outside the assembly can catch it but not raise it.
        MyBase.New(_innerException)
        ' The private setters make these three values fixed for the lifetime of the exception.
        Me.Expression = _expression
        Me.FunctionCall = _functionCall
        Me.Parameters = _parameters
    End Sub


    ''' <summary>Gets the expression.</summary>
    ''' <returns>Returns the expression.</returns>
    Public Property Expression() As Expression
        Get
            Return Me.__Expression
        End Get
        Private Set(ByVal _value As Expression)
            Me.__Expression = _value
        End Set
    End Property
    ''' <summary>Gets the function call.</summary>
    ''' <returns>Returns the function call.</returns>
    Public Property FunctionCall() As Functions.FunctionCall
        Get
            Return Me.__FunctionCall
        End Get
        Private Set(ByVal _value As Functions.FunctionCall)
            Me.__FunctionCall = _value
        End Set
    End Property
    ''' <summary>Gets the parameters.</summary>
    ''' <returns>Returns the parameters.</returns>
    Public Property Parameters() As Object()
        Get
            ' This returns the held array itself, so a caller that changes it also changes what
            ' the exception reports.
            Return Me.__Parameters
        End Get
        Private Set(ByVal _value As Object())
            Me.__Parameters = _value
        End Set
    End Property


    ''' <summary>Throws this exception.</summary>
    ''' <param name="_expression">Represents the expression.</param>
    ''' <param name="_functionCall">Represents the function call.</param>
    ''' <param name="_parameters">Represents the parameters.</param>
    ''' <param name="_innerException">Represents the inner exception.</param>
    Friend Shared Sub ___Throw(ByVal _expression As Expression, ByVal _functionCall As Functions.FunctionCall, ByVal _parameters As Object(), ByVal _innerException As System.Exception)

        'Create exception and throw it
        Dim result As New ExpressionFunctionCallSolvingException(_expression, _functionCall, _parameters, _innerException)
        ' This method never returns normally. __SolveFunctionCall relies on that and reaches its
        ' return only after Solve has succeeded.
        Throw result

    End Sub

End Class
End Namespace
